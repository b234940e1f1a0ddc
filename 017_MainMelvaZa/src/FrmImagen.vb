' Lists stored images, shows the selected one, and lets the user add, modify, delete, preview a
' listing of, shrink, bulk-import and export them, scoped by the public fields CodArt, NumCta,
' Contable and NoCon or, in ModoImagenUnica, by one image number. Load builds the helpers and
' controls, then Consultar starts BW1 with one of two argument strings; RunAsyncProcess fills
' dtImagenes and EndAsyncProcess hands it to DG with a size total. A row change reloads img from
' storage through CargarImagenEnPanel, and SeleccionarImagen fills img from a file shrunk to at
' most 768x480 JPEG. The BTGeneral save writes img as a standalone record or through the helper
' for whichever scope field is set; in single-image mode it returns the chosen number through
' NumeroImagenSeleccionada and DialogResult.
Imports BaseForms
Imports BE_Cuentas
Imports SylaVel
Imports BE_Stock
Imports BE_Tesoreria
Imports BE_Comprobantes

Imports Comunes
Imports Comunes.FuncionesComunes
Imports Krypton.Toolkit
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' RunAsyncProcess and EndAsyncProcess below override FrmBase; RunAsyncProcess switches on the same
''' argument strings that Consultar passes to BW1.RunWorkerAsync, and EndAsyncProcess switches on
''' CurrentAsyncProcess against those same strings.
''' </summary>
Public Class FrmImagen
    Inherits FrmBase

#Region "VARIABLES PRIVADAS"

    ''' <summary>
    ''' Sis runs the list query inside RunAsyncProcess, so it has to exist before the first
    ''' Consultar; Load creates it before calling Consultar.
    ''' </summary>
    Private Sis As Sistema
    ''' <summary>
    ''' Audit record passed to the save and delete calls. Load builds it on Ent2, but every
    ''' BTGeneral click replaces it with a new one built on Ent, so the delete branch in BTOpciones
    ''' uses whichever instance was created last.
    ''' </summary>
    Private Log As LOGS

    ''' <summary>
    ''' Working image record that DP shows and that Modificar, Eliminar and the helper calls act on.
    ''' CargarImagenEnPanel, LimpiarControles, ConsultarImagenUnica and ReducirTamañoImagenes each
    ''' replace it, so it is whatever the last of those calls left.
    ''' </summary>
    Private img As IMAGENES
    ''' <summary>
    ''' Snapshot reloaded by number when modification starts; the BTGeneral save compares img's row
    ''' against its dt row column by column to build the before/after audit text.
    ''' </summary>
    Private imgOriginal As IMAGENES
    ''' <summary>
    ''' Created anew each time the type combo is requested and only used to fill dtTiposImagen.
    ''' </summary>
    Private TipoImagen As TIPOIMAGENES

    ''' <summary>
    ''' Scope set by the caller before the form loads and passed to the list query. When CodArt is
    ''' empty and NumCta, Contable and NoCon are all 0, images are saved and deleted as standalone
    ''' records; each non-empty or non-zero value routes the save and delete through its own helper,
    ''' and those checks are independent, so more than one helper can run in one action.
    ''' </summary>
    Public CodArt As String
    Public NumCta As Int32
    Public Contable As Int32
    Public NoCon As Int32
    ''' <summary>
    ''' Image currently decoded for display or processing; file selection, row loading, import,
    ''' export and VerInfo all read or replace it.
    ''' </summary>
    Public foto As Image
    Private _ModoImagenUnica As Boolean
    Private _NumeroImagenInicial As Int32
    Private _NumeroImagenSeleccionada As Int32
    Private _ImagenSeleccionadaOK As Boolean
    ''' <summary>
    ''' Created on Ent in Load. StockHelper takes the CodArt scope, CuentasHelper the NumCta scope
    ''' and ComproHelper both Contable and NoCon, and ComproHelper also answers the ImgYaExiste name
    ''' lookup used before the interactive saves.
    ''' </summary>
    Private StockHelper As BE_Stock.BEStock
    Private CuentasHelper As BE_Cuentas.BECuentas
    Private ComproHelper As BE_Comprobantes.BEComprobantes

    ''' <summary>
    ''' Result of the latest background query. RunAsyncProcess replaces it, and the modify, delete,
    ''' shrink and export actions read its rows, so they see the list as of the last finished
    ''' Consultar.
    ''' </summary>
    Private dtImagenes As DataTable

    Private dtTiposImagen As DataTable
    Private openFileDialog As OpenFileDialog
    Private stream As Stream
    ''' <summary>
    ''' Reassigned by CargarImagenEnPanel, CambiarResolucionImagen, SeleccionarImagen, import,
    ''' export and shrink, so after any of those calls it refers to the stream that call created,
    ''' which can be the one an Image was read from.
    ''' </summary>
    Private mStream As MemoryStream
    Private fileInfo As FileInfo

    ''' <summary>
    ''' Permission codes passed to Ent.UH.TienePermiso for the four guarded actions; ucAlta, ucModi
    ''' and ucElim are also written to Log.CASOUS_ so the audit entry records which action ran.
    ''' </summary>
    Private ReadOnly ucAlta As String = Chr(65)
    Private ReadOnly ucModi As String = Chr(77)
    Private ReadOnly ucElim As String = Chr(66)
    Private ReadOnly ucImpr As String = Chr(80)

    ''' <summary>
    ''' Audit text buffers, one entry per column made of column name, a separator, the value and a
    ''' terminator; BTGeneral empties both on every click and the delete branch empties DatosViejos
    ''' before filling it.
    ''' </summary>
    Private DatosViejos As String = String.Empty
    Private DatosNuevos As String = String.Empty
#End Region

#Region "PROPIEDADES"

    ''' <summary>
    ''' When True the form edits one image chosen by NumeroImagenInicial: ConfigurarControles leaves
    ''' out two option buttons, Consultar loads through ConsultarImagenUnica, and the save goes
    ''' through GrabarImagenUnica, which closes the form. It has to be set before Load, since
    ''' ConfigurarControles and Consultar read it there.
    ''' </summary>
    Public Property ModoImagenUnica() As Boolean
        Get
            Return _ModoImagenUnica
        End Get
        Set(ByVal value As Boolean)
            _ModoImagenUnica = value
        End Set
    End Property

    ''' <summary>
    ''' Image number loaded in ModoImagenUnica; 0 makes ConsultarImagenUnica return an empty table,
    ''' so the form starts with the sin_imagen resource and the next save inserts.
    ''' </summary>
    Public Property NumeroImagenInicial() As Int32
        Get
            Return _NumeroImagenInicial
        End Get
        Set(ByVal value As Int32)
            _NumeroImagenInicial = value
        End Set
    End Property

    ''' <summary>
    ''' Output for the caller: set only by GrabarImagenUnica after a successful modify or insert, or
    ''' to the existing record's number when the user chooses to reuse it.
    ''' </summary>
    Public Property NumeroImagenSeleccionada() As Int32
        Get
            Return _NumeroImagenSeleccionada
        End Get
        Set(ByVal value As Int32)
            _NumeroImagenSeleccionada = value
        End Set
    End Property

    ''' <summary>
    ''' Set True only by GrabarImagenUnica, together with DialogResult OK; cancelling or closing
    ''' leaves it at its previous value.
    ''' </summary>
    Public Property ImagenSeleccionadaOK() As Boolean
        Get
            Return _ImagenSeleccionadaOK
        End Get
        Set(ByVal value As Boolean)
            _ImagenSeleccionadaOK = value
        End Set
    End Property

#End Region

#Region "METODOS PRIVADOS FORMULARIO"

    ''' <summary>
    ''' Sis, Log and the three helpers are built before ConfigurarControles and Consultar; Consultar
    ''' starts the background query that needs Sis, and the helpers must exist before any button
    ''' handler runs.
    ''' </summary>
    Private Sub FrmImagen_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Sis = New Sistema(Ent)
        Log = New LOGS(Ent2)

        StockHelper = New BE_Stock.BEStock(Ent)
        CuentasHelper = New BE_Cuentas.BECuentas(Ent)
        ComproHelper = New BE_Comprobantes.BEComprobantes(Ent)

        ConfigurarControles()

        Consultar()
    End Sub

    ''' <summary>
    ''' The file picker opens only while Estado is Alt or Modi, which the add and modify branches of
    ''' BTOpciones set along with AlternarEdicion(True); in consultation a double-click does
    ''' nothing.
    ''' </summary>
    Private Sub PB_DoubleClick(ByVal sender As Object,
                               ByVal e As EventArgs) Handles PB.DoubleClick

        If (Estado = Alt OrElse Estado = Modi) Then
            SeleccionarImagen()
        End If

    End Sub

    ''' <summary>
    ''' Any exception while loading the row, for instance bytes that Image.FromStream cannot decode,
    ''' is caught here and shown as a critical message, so DG stays usable.
    ''' </summary>
    Private Sub DG_CambioFilaSeleccionada(r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        Dim drImg As DataRow = DG.FilaSeleccionada

        Try
            CargarImagenEnPanel(drImg)

        Catch ex As System.Exception

            MsgBox(Chr(77) & Chr(115) & Chr(103) & Chr(115) & Chr(62), MsgBoxStyle.Critical)
        End Try

        Return

    End Sub

    ''' <summary>
    ''' Only the DP item that later feeds TIPO_ is handled. Its list is queried from TIPOIMAGENES on
    ''' every request, and the combo's value and display members are set to two columns of that
    ''' table, so the value read later with ValInt16 comes from the value column.
    ''' </summary>
    Private Sub DP_NecesitoComboBox(d As DataItem, ByRef cbo As KryptonComboBox) Handles DP.NecesitoComboBox
        Select Case d.Nombre

            Case Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79)
                dtTiposImagen = New DataTable
                TipoImagen = New TIPOIMAGENES(Ent)

                TipoImagen.Consultar(dtTiposImagen)

                cbo.DataSource = dtTiposImagen
                cbo.ValueMember = Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)
                cbo.DisplayMember = Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)
        End Select
    End Sub

    ''' <summary>
    ''' Dispatches on b.Nombre, which matches the item names added in ConfigurarControles. Each
    ''' guarded branch checks Ent.UH.TienePermiso with its code and otherwise calls SinPermiso with
    ''' a message built around Ent.UH.LastUCPermisos; the shrink, import, export and VerInfo
    ''' branches have no permission check and exist only when UseCase matched in
    ''' ConfigurarControles.
    ''' </summary>
    Private Sub BTOpciones_HizoClick(b As DataItem) Handles BTOpciones.HizoClick
        Select Case b.Nombre
            Case Chr(65) & Chr(108) & Chr(116) & Chr(97)

                If Ent.UH.TienePermiso(ucAlta) Then

                    ' Order matters: Estado must be Alt before the double-click picker can run,
                    ' and LimpiarControles empties the number item and creates a fresh img, so the
                    ' later save takes the insert route.
                    Estado = Alt
                    LimpiarControles()

                    AlternarEdicion(True)
                Else
                    SinPermiso(Chr(85) & Chr(115) & Chr(116) & Chr(101) & Chr(100) & Chr(32) _
                        & Ent.UH.LastUCPermisos _
                        & Chr(32) & Chr(112) & Chr(101) & Chr(114) & Chr(116) & Chr(101) _
                      & Chr(110) & Chr(101) & Chr(99) & Chr(101) & Chr(32) _
                      & Chr(97) & Chr(32) & Chr(101) & Chr(115) & Chr(116) _
                      & Chr(97) & Chr(32) & Chr(102) & Chr(117) & Chr(110) _
                      & Chr(99) & Chr(105) & Chr(111) & Chr(110))
                End If

            Case Chr(77) & Chr(111) & Chr(100) & Chr(105) & Chr(102) & Chr(105) & Chr(99) & Chr(97) & Chr(114)

                If Ent.UH.TienePermiso(ucModi) Then

                    ' Modify needs a loaded list. The snapshot takes img.NUMERO_, the record last
                    ' loaded by CargarImagenEnPanel, and Validar reloads it from storage, so the
                    ' audit diff compares against stored values and not edited ones.
                    If dtImagenes IsNot Nothing AndAlso dtImagenes.Rows.Count > 0 Then
                        Estado = Modi
                        AlternarEdicion(True)

                        imgOriginal = New IMAGENES(Ent) With {.NUMERO_ = img.NUMERO_}
                        imgOriginal.Validar()

                    Else
                        MsgBox(Chr(78) & Chr(111) & Chr(32) & Chr(101) _
                               & Chr(120) & Chr(105) & Chr(115) & Chr(116) _
                               & Chr(101) & Chr(110) & Chr(32) & Chr(105) _
                               & Chr(109) & Chr(195) & Chr(161) & Chr(103) _
                               & Chr(101) & Chr(110) & Chr(101) & Chr(115) _
                               & Chr(32) & Chr(112) & Chr(97) & Chr(114) _
                               & Chr(97) & Chr(32) & Chr(109) & Chr(111) _
                               & Chr(100) & Chr(105) & Chr(102) & Chr(105) _
                               & Chr(99) & Chr(97) & Chr(114), MsgBoxStyle.Information)
                    End If

                Else

                    SinPermiso(Chr(85) & Chr(115) & Chr(116) & Chr(101) & Chr(100) & Chr(32) _
                        & Ent.UH.LastUCPermisos _
                        & Chr(32) & Chr(112) & Chr(101) & Chr(114) & Chr(116) & Chr(101) _
                      & Chr(110) & Chr(101) & Chr(99) & Chr(101) & Chr(32) _
                      & Chr(97) & Chr(32) & Chr(101) & Chr(115) & Chr(116) _
                      & Chr(97) & Chr(32) & Chr(102) & Chr(117) & Chr(110) _
                      & Chr(99) & Chr(105) & Chr(111) & Chr(110))
                End If

            Case Chr(69) & Chr(108) & Chr(105) _
                  & Chr(109) & Chr(105) & Chr(110) & Chr(97) & Chr(114)

                If Ent.UH.TienePermiso(ucElim) Then

                    If dtImagenes IsNot Nothing AndAlso dtImagenes.Rows.Count > 0 Then
                        ' Estado is switched before the confirmation; answering No returns before
                        ' anything is logged or deleted.
                        Estado = Elim

                        If MsgBox(Chr(177), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

                        ' The log is filled before any delete call, so every route below receives
                        ' the same audit text listing all columns of img's current row.
                        Log.CASOUS_ = ucElim
                        DatosViejos = String.Empty

                        Dim col As DataColumn
                        For i As Int32 = 0 To img.dt.Columns.Count - 1
                            col = img.dt.Columns(i)
                            DatosViejos += col.ColumnName + Chr(61) + NNString(img.Rows(0)(i)) + Chr(13) + Chr(10)
                        Next
                        Log.OBSERV_ = Chr(69) & Chr(108) & Chr(105) & Chr(109) _
                                        & Chr(105) & Chr(110) & Chr(97) & Chr(114) & Chr(32) _
                                        & img.TableName _
                                        & Chr(32) & Chr(10) _
                                        & DatosViejos

                        ' Standalone delete runs only when no scope field is set; a failure shows
                        ' edoImg and exits, a success clears DP and requeries.
                        Dim edoImg As String = String.Empty

                        If CodArt = String.Empty And NumCta = 0 And Contable = 0 And NoCon = 0 Then

                            If Not img.Eliminar(String.Empty, False, edoImg, Log) Then
                                MsgBox(edoImg, MsgBoxStyle.Critical)
                                Exit Sub
                            Else
                                MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                    & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                    & Chr(101) & Chr(110) & Chr(32) & Chr(115) _
                                    & Chr(101) & Chr(32) & Chr(101) & Chr(108) _
                                    & Chr(105) _
                                    & Chr(109) & Chr(105) _
                                    & Chr(110) & Chr(195) & Chr(179), MsgBoxStyle.Information)

                                LimpiarControles()
                                Consultar()
                            End If
                        End If

                        ' Each scope check below is independent: with only CodArt set only the
                        ' article helper runs, but if CodArt and NumCta were both set both helpers
                        ' would delete. A helper returning False shows nothing and leaves the list
                        ' unrefreshed.
                        If CodArt <> String.Empty Then

                            If StockHelper.EliminarImagenArticulo(CodArt, img, Log) Then
                                MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                     & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                     & Chr(101) & Chr(110) & Chr(32) & Chr(115) _
                                     & Chr(101) & Chr(32) & Chr(101) & Chr(108) _
                                     & Chr(105) & Chr(109) & Chr(105) & Chr(110) _
                                     & Chr(195) & Chr(179), MsgBoxStyle.Information)

                                LimpiarControles()

                                Consultar()
                            End If
                        End If

                        If NumCta <> 0 Then

                            If CuentasHelper.EliminarImagenCuenta(NumCta, img, Log) Then
                                MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                     & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                     & Chr(101) & Chr(110) & Chr(32) & Chr(115) _
                                     & Chr(101) & Chr(32) & Chr(101) & Chr(108) _
                                     & Chr(105) & Chr(109) & Chr(105) & Chr(110) _
                                     & Chr(195) & Chr(179), MsgBoxStyle.Information)

                                LimpiarControles()

                                Consultar()
                            End If
                        End If
                        ' ComproHelper covers both the Contable and NoCon scopes through separate
                        ' methods; as with the others, success clears DP and requeries.
                        If Contable <> 0 Then

                            If ComproHelper.EliminarImagenContable(Contable, img, Log) Then
                                MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                   & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                   & Chr(101) & Chr(110) & Chr(32) & Chr(115) _
                                   & Chr(101) & Chr(32) & Chr(101) & Chr(108) _
                                   & Chr(105) & Chr(109) & Chr(105) & Chr(110) _
                                   & Chr(195) & Chr(179), MsgBoxStyle.Information)

                                LimpiarControles()

                                Consultar()
                            End If
                        End If
                        If NoCon <> 0 Then
                            If ComproHelper.EliminarImagenNoContable(NoCon, img, Log) Then
                                MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                   & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                   & Chr(101) & Chr(110) & Chr(32) & Chr(115) _
                                   & Chr(101) & Chr(32) & Chr(101) & Chr(108) _
                                   & Chr(105) & Chr(109) & Chr(105) & Chr(110) _
                                   & Chr(195) & Chr(179), MsgBoxStyle.Information)

                                LimpiarControles()

                                Consultar()
                            End If
                        End If

                    Else

                        ' Reached when dtImagenes is Nothing or has no rows, so there is no
                        ' current record to delete.
                        MsgBox(Chr(78) & Chr(111) & Chr(32) & Chr(101) _
                               & Chr(120) & Chr(105) & Chr(115) & Chr(116) _
                               & Chr(101) & Chr(110) & Chr(32) & Chr(105) _
                               & Chr(109) & Chr(195) & Chr(161) & Chr(103) _
                               & Chr(101) & Chr(110) & Chr(101) & Chr(115) _
                               & Chr(32) & Chr(112) & Chr(97) & Chr(114) _
                               & Chr(97) & Chr(32) & Chr(101) & Chr(108) _
                               & Chr(105) & Chr(109) & Chr(105) & Chr(110) _
                               & Chr(97) & Chr(114), MsgBoxStyle.Information)
                    End If
                Else
                    SinPermiso(Chr(85) & Chr(115) & Chr(116) & Chr(101) & Chr(100) & Chr(32) _
                        & Ent.UH.LastUCPermisos _
                        & Chr(32) & Chr(112) & Chr(101) & Chr(114) & Chr(116) & Chr(101) _
                      & Chr(110) & Chr(101) & Chr(99) & Chr(101) & Chr(32) _
                      & Chr(97) & Chr(32) & Chr(101) & Chr(115) & Chr(116) _
                      & Chr(97) & Chr(32) & Chr(102) & Chr(117) & Chr(110) _
                      & Chr(99) & Chr(105) & Chr(111) & Chr(110))
                End If

            Case Chr(73) & Chr(109) & Chr(112) & Chr(114) & Chr(105) & Chr(109) & Chr(105) & Chr(114)
                If Ent.UH.TienePermiso(ucImpr) Then

                    ' The listing is built only after confirmation. FR gets the same two columns
                    ' and widths as DG and DG's table default view as data; the footer joins the
                    ' company name, the user's login and Ent.HoraServer() with fixed text.
                    Dim rta As MsgBoxResult = MsgBox(Chr(189), _
                                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo)

                    If rta = MsgBoxResult.Yes Then
                        With FR
                            .Items.Clear()
                            .Items.Add(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79), Chr(78) & Chr(117) & Chr(109) & Chr(101) & Chr(114) & Chr(111), 20, String.Empty, Nothing)
                            .Items.Add(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69), Chr(78) & Chr(111) & Chr(109) & Chr(98) & Chr(114) & Chr(101), 80, String.Empty, Nothing)
                            .dv = DG.GetDataTable.DefaultView
                            .Titulo = Chr(73) & Chr(77) & Chr(65) & Chr(71) & Chr(69) & Chr(78) & Chr(69) & Chr(83)
                            .PieDePagina = Ent.Empresa.NOMBRE_ & Chr(84) & Chr(101) & Chr(109) & Chr(114) & Chr(97) & Chr(110) & Chr(105) & Chr(116) & Chr(111) & Chr(32) _
                                         & Chr(109) & Chr(111) & Chr(114) & Chr(114) & Chr(105) & Chr(118) & Chr(105) & Chr(108) & Chr(108) & Chr(111) & Chr(32) _
                                         & Ent.Usuario.LOGIN_ & Chr(224) & Ent.HoraServer().ToString
                            .PreView()
                        End With
                    End If
                Else
                    SinPermiso(Chr(85) & Chr(115) & Chr(116) & Chr(101) & Chr(100) & Chr(32) _
                        & Ent.UH.LastUCPermisos _
                        & Chr(32) & Chr(112) & Chr(101) & Chr(114) & Chr(116) & Chr(101) _
                      & Chr(110) & Chr(101) & Chr(99) & Chr(101) & Chr(32) _
                      & Chr(97) & Chr(32) & Chr(101) & Chr(115) & Chr(116) _
                      & Chr(97) & Chr(32) & Chr(102) & Chr(117) & Chr(110) _
                      & Chr(99) & Chr(105) & Chr(111) & Chr(110))
                End If

            Case Chr(82) & Chr(101) & Chr(100) & Chr(117) & Chr(99) & Chr(105) & Chr(114) & Chr(32) _
                & Chr(116) & Chr(97) & Chr(109) & Chr(97) & Chr(195) & Chr(177) & Chr(111) & Chr(115) & Chr(32) _
                 & Chr(100) & Chr(101) & Chr(32) & Chr(105) & Chr(109) & Chr(225) & Chr(103) _
                & Chr(101) & Chr(110) & Chr(101) & Chr(115)

                ' Shrinks every listed image in storage and requeries so the footer total reflects
                ' the new byte counts; the wait cursor surrounds it because the loop runs on the
                ' UI thread.
                Cursor.Current = Cursors.WaitCursor

                If dtImagenes.Rows.Count > 0 Then
                    ReducirTamañoImagenes()
                    Consultar()
                Else
                    MsgBox(Chr(78) & Chr(111) & Chr(32) & Chr(101) _
                    & Chr(120) & Chr(105) & Chr(115) & Chr(116) & Chr(101) _
                    & Chr(110) & Chr(32) & Chr(105) & Chr(109) & Chr(225) _
                    & Chr(103) & Chr(101) & Chr(110) & Chr(101) & Chr(115) _
                    & Chr(32), MsgBoxStyle.Information)
                End If

                Cursor.Current = Cursors.Default

            Case Chr(73) & Chr(109) & Chr(112) & Chr(111) & Chr(114) & Chr(116) & Chr(97) & Chr(114) & Chr(32) _
                & Chr(73) & Chr(109) & Chr(103) & Chr(101) & Chr(110) & Chr(101) & Chr(115) & Chr(32) & Chr(33) & Chr(225) & Chr(114) _
                & Chr(73) & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(101) & Chr(115)


                ' Bulk import also runs on the UI thread; the requery afterwards shows the images
                ' it attached.
                Cursor.Current = Cursors.WaitCursor

                ImportarImgArticulosMasivo()

                Consultar()

                Cursor.Current = Cursors.Default
            Case Chr(81) & Chr(117) & Chr(195) & Chr(169) & Chr(32) & Chr(115) & Chr(105) & Chr(103) & Chr(110) _
                & Chr(105) & Chr(102) & Chr(105) & Chr(99) & Chr(97) & Chr(32) & Chr(101) & Chr(115)

                ' This branch exists only when a debugger was attached while ConfigurarControles
                ' ran.
                Cursor.Current = Cursors.WaitCursor

                VerInfo()

                Cursor.Current = Cursors.Default


            Case Chr(69) & Chr(120) & Chr(112) & Chr(111) & Chr(114) & Chr(116) & Chr(97) & Chr(114) & Chr(32) _
                  & Chr(105) & Chr(109) & Chr(225) & Chr(103) & Chr(101) & Chr(110) & Chr(101) & Chr(115)

                ' Writes the rows of dtImagenes to files in a chosen folder; nothing is written
                ' back to storage.
                ExportarImgArticulos()

        End Select

    End Sub

    ''' <summary>
    ''' Linear search of the installed GDI+ encoders for an exact MimeType match; returns Nothing
    ''' when none matches.
    ''' </summary>
    Public Shared Function GetEncoderInfo(ByVal mimeType As String) As ImageCodecInfo
        Dim j As Int32
        Dim encoders() As ImageCodecInfo

        encoders = ImageCodecInfo.GetImageEncoders()

        For j = 0 To encoders.Length - 1
            If encoders(j).MimeType = mimeType Then

                Return encoders(j)
            End If
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Saves foto three times to fixed file names: first as it is, then after one
    ''' CambiarResolucionImagen pass, then after a second. Each pass caps the size at 768x480 and
    ''' re-encodes at quality 70, and foto is left as the twice-reduced image.
    ''' </summary>
    Public Sub VerInfo()
        If foto IsNot Nothing Then
            foto.Save(Chr(67) & Chr(111) & Chr(110) & Chr(100) & Chr(105) & Chr(99) _
                     & Chr(105) & Chr(111) & Chr(110) & Chr(228) & Chr(46) & Chr(106) _
                     & Chr(112) & Chr(103), ImageFormat.Jpeg)

            CambiarResolucionImagen(foto, 70L)
            foto.Save(Chr(67) & Chr(111) & Chr(110) & Chr(100) & Chr(105) & Chr(99) _
         & Chr(105) & Chr(111) & Chr(110) & Chr(228) & Chr(95) & Chr(49) & Chr(46) & Chr(106) _
         & Chr(112) & Chr(103), ImageFormat.Jpeg)

            CambiarResolucionImagen(foto, 70L)
            foto.Save(Chr(67) & Chr(111) & Chr(110) & Chr(100) & Chr(105) & Chr(99) _
         & Chr(105) & Chr(111) & Chr(110) & Chr(228) & Chr(95) & Chr(50) & Chr(46) & Chr(106) _
         & Chr(112) & Chr(103), ImageFormat.Jpeg)
        End If
    End Sub

    ''' <summary>
    ''' Scans only the top level of the chosen folder, takes each non-empty file with one of three
    ''' accepted extensions, derives an article code from its name and, for codes that exist,
    ''' replaces that article's image with a shrunk JPEG of the file. Files whose code is not an
    ''' existing article are skipped without a message.
    ''' </summary>
    Public Sub ImportarImgArticulosMasivo()

        Using browser As New FolderBrowserDialog

            browser.RootFolder = Environment.SpecialFolder.MyComputer
            browser.ShowNewFolderButton = True
            browser.Description = Chr(83) & Chr(101) & Chr(108) & Chr(101) & Chr(99) _
                & Chr(99) & Chr(105) & Chr(111) & Chr(110) & Chr(97) & Chr(32) _
                & Chr(99) & Chr(97) & Chr(114) & Chr(112) & Chr(101) & Chr(116) _
                & Chr(97) & Chr(32) & Chr(99) & Chr(111) & Chr(110) & Chr(32) _
                & Chr(109) & Chr(195) & Chr(161) & Chr(115) & Chr(32) & Chr(100) _
                & Chr(101) & Chr(32) & Chr(49) & Chr(44) & Chr(48) & Chr(48) _
                & Chr(48) & Chr(32) & Chr(105) & Chr(109) & Chr(225) & Chr(103) _
                & Chr(101) & Chr(110) & Chr(101) & Chr(115)

            If browser.ShowDialog() = DialogResult.OK Then

                Dim ruta As String = browser.SelectedPath
                Dim art As New ARTICULOS(Ent)

                With art

                    For Each filePath As String In Directory.GetFiles(ruta)

                        fileInfo = New FileInfo(filePath)

                        ' Extensions are compared after ToLower, so upper-case variants are
                        ' accepted; zero-length files are skipped before any decode is tried.
                        If fileInfo.Length > 0 AndAlso _
                            (fileInfo.Extension.ToLower = Chr(46) & Chr(106) & Chr(112) & Chr(103) Or _
                            fileInfo.Extension.ToLower = Chr(46) & Chr(106) & Chr(112) & Chr(101) & Chr(103) Or _
                            fileInfo.Extension.ToLower = Chr(46) & Chr(112) & Chr(110) & Chr(103)) Then
                            ' The code is the file name without its last extension, cut to 20
                            ' characters: a 24-character base name keeps its first 20, and a name
                            ' with two dots keeps everything before the last one. A name with no
                            ' dot is used whole and is not cut, since the length check sits inside
                            ' the dot check.
                            Dim cod As String = fileInfo.Name

                            If cod.Contains(Chr(46)) Then
                                cod = cod.Substring(0, cod.LastIndexOf(Chr(46)))
                                If cod.Length > 20 Then
                                    cod = cod.Substring(0, 20)
                                End If
                            End If

                            .CODIGO_ = cod

                            ' YaExiste tests the code just set on art; only files whose code
                            ' matches an existing article go further.
                            If .YaExiste Then

                                ' FromFile keeps the file open while the image lives;
                                ' CambiarResolucionImagen replaces foto through ByRef with a new
                                ' image read from a memory stream, so disposing fotoArchivo
                                ' afterwards releases the file without touching foto.
                                Dim fotoArchivo As Image = Image.FromFile(filePath)
                                foto = fotoArchivo

                                If foto IsNot Nothing Then
                                    CambiarResolucionImagen(foto, 70L)
                                    fotoArchivo.Dispose()
                                    mStream = New MemoryStream
                                    foto.Save(mStream, ImageFormat.Jpeg)

                                    ' This local imgOriginal hides the field of the same name. An
                                    ' existing article image is deleted before the new one is
                                    ' saved, and Nothing is passed where the interactive paths
                                    ' pass Log.
                                    Dim imgOriginal As IMAGENES = StockHelper.ObtenerImagenFromCodArt(cod)

                                    If imgOriginal IsNot Nothing Then
                                        StockHelper.EliminarImagenArticulo(cod, imgOriginal, Nothing)
                                    End If

                                    ' NUMERO_ 0 makes the save create a new record. Me.img is
                                    ' reused across iterations and is created here when it is
                                    ' Nothing.
                                    If Me.img Is Nothing Then Me.img = New IMAGENES(Ent)
                                    Me.img.NUMERO_ = 0
                                    Me.img.TIPO_ = 3
                                    Me.img.NOMBRE_ = cod
                                    Me.img.PATORI_ = filePath
                                    Me.img.IMAGEN_ = mStream.ToArray

                                    ' Assigning PB.Image and pumping messages lets the window
                                    ' repaint between files; DoEvents also lets other UI events
                                    ' run mid-loop.
                                    PB.Image = foto

                                    Application.DoEvents()

                                    ' Saved with Nothing for the log argument and without checking
                                    ' the result, so a failed save moves on to the next file.
                                    StockHelper.GrabarImagenArticulo(cod, Me.img, Nothing)
                                End If
                            End If
                        End If
                    Next
                End With
            End If
        End Using
    End Sub

    ''' <summary>
    ''' For each row of dtImagenes, decodes the stored bytes, assigns the picture to PB.Image and
    ''' saves a JPEG into the chosen folder, named after the row's name column with one character
    ''' removed; a failing file shows a message with its intended path and the loop continues.
    ''' </summary>
    Public Sub ExportarImgArticulos()

        Using browser As New FolderBrowserDialog
            browser.RootFolder = Environment.SpecialFolder.MyComputer
            browser.ShowNewFolderButton = True
            browser.Description = Chr(83) _
                                 & Chr(101) & Chr(108) & Chr(101) _
                                 & Chr(99) & Chr(99) & Chr(105) & Chr(111) _
                                 & Chr(110) & Chr(97) & Chr(32) & Chr(108) _
                                 & Chr(97) & Chr(32) & Chr(114) & Chr(117) _
                                 & Chr(116) & Chr(97) & Chr(32) & Chr(100) _
                                 & Chr(101) & Chr(108) & Chr(32) & Chr(97) _
                                 & Chr(98) & Chr(114) & Chr(195) & Chr(173)
            If browser.ShowDialog() = DialogResult.OK Then
                    Dim ruta As String = browser.SelectedPath
                    Dim Articulo As New ARTICULOS(Ent)

                    For Each dr As DataRow In dtImagenes.Rows

                        mStream = New MemoryStream(NNByte(dr(Chr(73) & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(95))))
                        ' The previous foto is disposed only after PB.Image points at the new one,
                        ' so PB.Image never refers to a disposed image.
                        Dim fotoAnterior As Image = foto
                        foto = New Bitmap(mStream)
                        PB.Image = foto
                        If fotoAnterior IsNot Nothing Then fotoAnterior.Dispose()

                        System.Windows.Forms.Application.DoEvents()

                        Try
                            ' The file name comes straight from the row, so two rows whose names
                            ' match after the removal write to the same file, and a name with
                            ' characters a path cannot hold throws into the Catch below.
                            foto.Save(ruta & Path.DirectorySeparatorChar & NNString(dr(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)) _
                               ).Replace(Chr(47), String.Empty) & Chr(46) & Chr(106) & Chr(112) & Chr(103), ImageFormat.Jpeg)

                    Catch ex As Exception
                            MsgBox(Chr(78) & Chr(111) & Chr(32) & Chr(115) & Chr(101) & Chr(32) _
                                 & Chr(112) & Chr(117) & Chr(100) _
                                 & Chr(111) & Chr(32) & Chr(101) & Chr(120) _
                                 & Chr(112) & Chr(111) & Chr(114) & Chr(116) _
                                 & Chr(97) & Chr(114) & Chr(32) & Chr(108) _
                                 & Chr(101) & Chr(32) & Chr(101) & Chr(108) _
                                 & Chr(32) & Chr(108) & Chr(101) & Chr(103) _
                                 & Chr(97) & Chr(108) & Chr(106) & Chr(111) _
                                 & Chr(32) & Chr(65) & Chr(114) & Chr(116) _
                                 & Chr(195) & Chr(173) & Chr(99) & Chr(117) _
                                 & Chr(108) & Chr(111) & Chr(32) & Chr(32) & Chr(92) _
                                 & Chr(42) & Chr(32) & Chr(42) & Chr(92) & ruta _
                                 & Chr(95) & NNString(dr(Chr(78) & Chr(79) _
                                 & Chr(77) & Chr(66) & Chr(82) & Chr(69))) & Chr(46) & Chr(106) _
                                 & Chr(112) & Chr(103), MsgBoxStyle.Information)
                        End Try

                    Next

                End If
        End Using
    End Sub

    ''' <summary>
    ''' Told apart by b.Nombre: save, cancel and close. Each click starts a new Log on Ent with a
    ''' default key text and empties both audit buffers, so nothing from an earlier action leaks
    ''' into this entry.
    ''' </summary>
    Private Sub BTGeneral_HizoClick(b As DataItem) Handles BTGeneral.HizoClick
        Dim edoImg As String = String.Empty

        Log = New LOGS(Ent)
        Log.PKTEXT_ = Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)

        DatosViejos = String.Empty
        DatosNuevos = String.Empty

        Select Case b.Nombre

            Case Chr(71) & Chr(114) & Chr(97) & Chr(98) & Chr(97) & Chr(114)

                ' In ModoImagenUnica the whole save goes through GrabarImagenUnica, which builds
                ' its own log and closes the form on success; nothing below runs.
                If ModoImagenUnica Then
                    GrabarImagenUnica()
                    Exit Sub
                End If

                Me.img.NOMBRE_ = DP.items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).ValString

                ' A non-empty number item means a stored record was loaded by CargarImagenEnPanel,
                ' while LimpiarControles empties it for a new image. This route relies on
                ' imgOriginal from the modify button.
                If DP.items(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)).ValString <> String.Empty Then
                    'Modificando
                    Log.CASOUS_ = ucModi
                    Log.PKTEXT_ = DP.items(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)).ValString

                    Me.img.NOMBRE_ = DP.items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).ValString
                    Me.img.TIPO_ = DP.items(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79)).ValInt16
                    Me.img.PATORI_ = DP.items(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)).ValString

                    ' Called after the property assignments and before img.Rows(0) is read, so the
                    ' comparison below uses the edited values.
                    img.SetTable()

                    ' For each ordinary column whose edited value differs from imgOriginal, an
                    ' entry with the stored value goes to DatosViejos and one with the new value
                    ' to DatosNuevos; if only NOMBRE_ changed, each buffer gets one entry. The
                    ' image bytes column is compared with SequenceEqual and, when different, only
                    ' a fixed label is appended, never the bytes.
                    For Each col As DataColumn In img.dt.Columns
                        If col.ColumnName <> Chr(73) & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(95) Then
                            If Not Me.img.Rows(0)(col.Ordinal).Equals(imgOriginal.dt.Rows(0)(col.Ordinal)) Then
                                DatosViejos += col.ColumnName + Chr(61) + NNString(imgOriginal.dt.Rows(0)(col.Ordinal)) + Chr(13) + Chr(10)
                                DatosNuevos += col.ColumnName + Chr(61) + NNString(Me.img.Rows(0)(col.Ordinal)) + Chr(13) + Chr(10)
                            End If
                        Else
                            Dim OldImg As Byte() = DirectCast(imgOriginal.dt.Rows(0)(col.Ordinal), Byte())
                            Dim newImg As Byte() = DirectCast(Me.img.Rows(0)(col.Ordinal), Byte())

                            If Not newImg.SequenceEqual(OldImg) Then
                                DatosNuevos += Chr(73) _
                                                & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110)
                            End If
                        End If
                    Next

                    ' OBSERV_ joins a fixed prefix, the table name, the old entries, a separator
                    ' and the new entries into one string.
                    Log.OBSERV_ = Chr(69) & Chr(108) & Chr(105) & Chr(109) _
                                & Chr(105) & Chr(110) & Chr(97) & Chr(114) & Chr(32) _
                                & img.TableName _
                                & Chr(32) & Chr(10) _
                                & DatosViejos & Chr(61) & Chr(62) & Chr(10) _
                                & DatosNuevos

                    ' The modify goes ahead only when no image with this name is found (result 0)
                    ' or the match is this same record. Otherwise the warning below is shown and
                    ' nothing is written.
                    Dim imgConNombre As Int32 = ComproHelper.ImgYaExiste(Me.img.NOMBRE_)
                    If imgConNombre = 0 OrElse imgConNombre = Me.img.NUMERO_ Then

                        ' On failure editing stays enabled so the user can retry; on success the
                        ' form returns to consultation. Either way the Consultar at the end of the
                        ' case reloads the list.
                        If Not Me.img.Modificar(String.Empty, edoImg, Log) Then
                            MsgBox(Chr(111) & Chr(99) & Chr(117) _
                                  & Chr(114) & Chr(114) & Chr(105) & Chr(243) & Chr(32) & Chr(117) _
                                  & Chr(110) & Chr(32) & Chr(101) _
                                  & Chr(114) & Chr(114) & Chr(111) _
                                  & Chr(114) _
                                  & Chr(32) & Chr(97) & Chr(108) & Chr(32) & Chr(61) & Chr(62) & Chr(32) &
                                  edoImg, MsgBoxStyle.Critical)

                        Else
                            MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                 & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                 & Chr(101) & Chr(110) & Chr(32) & Chr(102) _
                                 & Chr(117) & Chr(101) & Chr(32) & Chr(109) _
                                 & Chr(111) & Chr(100) & Chr(105) & Chr(102) _
                                 & Chr(105) & Chr(99) & Chr(97) & Chr(100) _
                                 & Chr(97) & Chr(32) & Chr(99) & Chr(111) & Chr(114) _
                                 & Chr(114) & Chr(101) & Chr(99) & Chr(116) _
                                 & Chr(97) & Chr(109) & Chr(101) _
                                 & Chr(110) _
                                 & Chr(116) _
                                 & Chr(101), MsgBoxStyle.Information)

                            AlternarEdicion(False)
                        End If
                    Else
                        ' Another record already uses this name, so nothing is written and editing
                        ' stays enabled.
                        MsgBox(Chr(89) & Chr(97) & Chr(32) _
                            & Chr(101) & Chr(120) & Chr(105) _
                            & Chr(115) & Chr(116) _
                            & Chr(101) & Chr(32) & Chr(85) _
                            & Chr(110) & Chr(97) & Chr(32) _
                              & Chr(73) & Chr(109) & Chr(97) & Chr(103) _
                              & Chr(101) & Chr(110) & Chr(46) & _
                              Chr(32) & Chr(70) & Chr(97) & Chr(118) & Chr(111) & Chr(114) & Chr(32) & Chr(67) & Chr(97) & Chr(109) & Chr(98) & Chr(105) & Chr(97) & Chr(114) & Chr(32) & Chr(108) & Chr(97) & Chr(32) & Chr(73) & Chr(71) & Chr(77) & Chr(94), MsgBoxStyle.Exclamation)
                    End If

                ElseIf DP.items(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79)).ValString <> String.Empty _
                    AndAlso DP.items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).ValString <> String.Empty _
                    AndAlso DP.items(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)).ValString <> String.Empty Then

                    'Insertando
                    Log.CASOUS_ = ucAlta

                    ' Insert route, reached only when the three DP items that feed TIPO_, NOMBRE_
                    ' and PATORI_ are all filled. The audit text lists every column except the key
                    ' column and the image bytes column.
                    img.SetTable()

                    For c As Int32 = 0 To img.Columns.Count - 1
                        Dim col As DataColumn = img.Columns(c)

                        If col.ColumnName <> Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79) AndAlso col.ColumnName <> Chr(73) & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(95) Then
                            DatosNuevos += col.ColumnName + Chr(61) + NNString(Me.img.Rows(0)(c)) + Chr(13) + Chr(10)
                        End If

                    Next


                    Log.OBSERV_ = Chr(73) & Chr(110) & Chr(115) _
                                  & Chr(101) & Chr(114) & Chr(116) & Chr(97) _
                                  & Chr(110) & Chr(100) & Chr(111) & Chr(32) _
                                  & img.TableName _
                                  & Chr(32) & Chr(10) _
                                  & DatosNuevos

                    Try
                        Dim esModifImagenYaexistente As Boolean = False

                        ' When another image already has this name the user chooses: No leaves the
                        ' handler, skipping the requery at the end of the case; Yes points img at
                        ' the existing record and sets esModifImagenYaexistente, which suppresses
                        ' the standalone Agregar and is passed to the Contable and NoCon helpers.
                        Dim ImgExiste As Int32 = ComproHelper.ImgYaExiste(Me.img.NOMBRE_)

                        If ImgExiste <> 0 Then
                            If MsgBox(Chr(72) & Chr(97) & Chr(121) & Chr(32) & Chr(117) & Chr(110) _
                                      & Chr(97) & Chr(32) & Chr(105) & Chr(109) _
                                      & Chr(97) & Chr(103) & Chr(101) & Chr(110) _
                                      & Chr(32) & Chr(99) & Chr(111) & Chr(110) _
                                      & Chr(32) & Chr(101) & Chr(115) & Chr(97) _
                                      & Chr(32) & Chr(100) & Chr(101) & Chr(115) _
                                      & Chr(99) & Chr(114) & Chr(105) & Chr(112) _
                                      & Chr(99) & Chr(105) & Chr(195) & Chr(179) _
                                      & Chr(110) _
                                      & Chr(44) & Chr(32) & Chr(189), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                Exit Sub
                            Else
                                esModifImagenYaexistente = True
                                img.NUMERO_ = ImgExiste
                            End If
                        End If

                        ' Standalone insert only when no scope field is set and the name was new.
                        ' Trace: with no scope and an existing name accepted with Yes, this test
                        ' is False, CodArt and NumCta are empty or 0 and Contable and NoCon are 0,
                        ' so no write call is made.
                        If (NumCta = 0) And (CodArt = String.Empty) And (Contable = 0) And (NoCon = 0) And Not esModifImagenYaexistente Then
                            If Not img.Agregar(False, edoImg, Log) Then
                                MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                    & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                    & Chr(101) & Chr(110) & Chr(32) & Chr(78) _
                                    & Chr(79) & Chr(32) & Chr(102) & Chr(117) & Chr(101) _
                                 & Chr(32) & Chr(103) & Chr(114) & Chr(97) _
                                 & Chr(98) & Chr(97) & Chr(100) & Chr(97) _
                                 & Chr(46) & Chr(32) & Chr(79) & Chr(99) & Chr(117) & Chr(114) _
                                 & Chr(114) & Chr(105) & Chr(243) & Chr(32) _
                                 & Chr(117) & Chr(110) & Chr(32) & Chr(101) _
                                 & Chr(114) & Chr(114) & Chr(111) & Chr(114) & Chr(32) _
                                 & Chr(97) & Chr(108) & Chr(32) & Chr(61) _
                                 & Chr(62) _
                                 & Chr(32) & edoImg, MsgBoxStyle.Exclamation)
                            Else
                                MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                & Chr(101) & Chr(110) & Chr(32) & Chr(102) _
                                & Chr(117) & Chr(101) & Chr(32) & Chr(103) _
                                & Chr(114) & Chr(97) & Chr(98) & Chr(97) _
                                & Chr(100) & Chr(97) & Chr(32) & Chr(99) & Chr(111) & Chr(114) _
                                & Chr(114) & Chr(101) & Chr(99) & Chr(116) _
                                & Chr(97) & Chr(109) & Chr(101) _
                                & Chr(110) & _
                                Chr(116) & Chr(101), MsgBoxStyle.Information)

                                AlternarEdicion(False)
                                LimpiarControles()
                            End If
                        Else

                            ' The article and account helpers here do not receive the reuse flag.
                            ' The Contable and NoCon checks below sit outside this If, but either
                            ' of them being set already makes the test above False.
                            If CodArt <> String.Empty Then
                                If Not StockHelper.GrabarImagenArticulo(CodArt, img, Log) Then
                                    MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                    & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                    & Chr(101) & Chr(110) & Chr(32) & Chr(78) & Chr(79) & Chr(32) & Chr(102) _
                                    & Chr(117) & Chr(101) & Chr(32) & Chr(103) _
                                    & Chr(114) & Chr(97) & Chr(98) & Chr(97) _
                                    & Chr(100) & Chr(97) & Chr(32) & Chr(99) & Chr(111) & Chr(114) & Chr(114) _
                                    & Chr(101) & Chr(99) & Chr(116) & Chr(97) _
                                    & Chr(109) & Chr(101) & Chr(110) & Chr(116) & Chr(101), MsgBoxStyle.Exclamation)

                                Else
                                    MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                     & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                     & Chr(101) & Chr(110) & Chr(32) & Chr(102) _
                                     & Chr(117) & Chr(101) & Chr(32) & Chr(103) _
                                     & Chr(114) & Chr(97) & Chr(98) & Chr(97) _
                                     & Chr(100) & Chr(97) & Chr(32) & Chr(99) & Chr(111) & Chr(114) _
                                     & Chr(114) & Chr(101) & Chr(99) & Chr(116) _
                                     & Chr(97) & Chr(109) & Chr(101) _
                                     & Chr(110) & Chr(116) & Chr(101), MsgBoxStyle.Information)

                                    AlternarEdicion(False)
                                    LimpiarControles()
                                End If
                            End If

                            If NumCta <> 0 Then
                                If Not CuentasHelper.GrabarImagenCuenta(NumCta, img, Log) Then
                                    MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                      & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                      & Chr(101) & Chr(110) & Chr(32) & Chr(78) _
                                      & Chr(79) & Chr(32) & Chr(102) & Chr(117) & Chr(101) & Chr(32) _
                                    & Chr(103) & Chr(114) & Chr(97) & Chr(98) _
                                    & Chr(97) & Chr(100) & Chr(97) & Chr(46) _
                                    & Chr(32) & Chr(79) & Chr(99) & Chr(117) & Chr(114) & Chr(114) _
                                    & Chr(105) & Chr(243) & Chr(32) & Chr(117) & Chr(110) & Chr(32) & Chr(101) & Chr(114) & Chr(114) & Chr(111) & Chr(114) & Chr(32) & Chr(97) & Chr(108) & Chr(32) & Chr(61) & Chr(62) & Chr(32), MsgBoxStyle.Exclamation)
                                Else
                                    MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                    & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                    & Chr(101) & Chr(110) & Chr(32) & Chr(102) _
                                    & Chr(117) & Chr(101) & Chr(32) & Chr(103) & Chr(114) & Chr(97) & Chr(98) _
                                    & Chr(97) & Chr(100) & Chr(97) & Chr(32) _
                                    & Chr(99) & Chr(111) & Chr(114) & Chr(114) _
                                    & Chr(101) & Chr(99) & Chr(116) & Chr(97) _
                                    & Chr(109) & Chr(101) & Chr(110) & Chr(116) & Chr(101) _
                                    , MsgBoxStyle.Information)

                                    AlternarEdicion(False)
                                    LimpiarControles()
                                End If
                            End If

                        End If

                        ' The Contable and NoCon saves pass esModifImagenYaexistente, so
                        ' ComproHelper gets whether img already refers to a stored record.
                        If Contable <> 0 Then
                            If Not ComproHelper.GrabarImagenContable(Contable, img, Log, esModifImagenYaexistente) Then
                                MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                    & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                    & Chr(101) & Chr(110) & Chr(32) & Chr(78) _
                                    & Chr(79) & Chr(32) _
                                    & Chr(102) & Chr(117) & Chr(101) & Chr(32) _
                                 & Chr(103) & Chr(114) & Chr(97) & Chr(98) _
                                 & Chr(97) & Chr(100) & Chr(97) & Chr(46) _
                                 & Chr(32) & Chr(79) & Chr(99) & Chr(117) & Chr(114) & Chr(114) _
                                 & Chr(105) & Chr(243) & Chr(32) & Chr(117) & Chr(110) & Chr(32) & Chr(101) & Chr(114) & Chr(114) & Chr(111) & Chr(114) & Chr(32) & Chr(97) & Chr(108) & Chr(32) & Chr(61) & Chr(62) & Chr(32), MsgBoxStyle.Exclamation)
                            Else
                                MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                    & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                    & Chr(101) & Chr(110) & Chr(32) & Chr(102) _
                                    & Chr(117) & Chr(101) & Chr(32) & _
                                Chr(103) & Chr(114) & Chr(97) & Chr(98) & Chr(97) & _
                                Chr(100) & Chr(97) & Chr(32) & Chr(99) & Chr(111) & _
                                Chr(114) & Chr(114) & Chr(101) & Chr(99) & Chr(116) & _
                                Chr(97) & Chr(109) & Chr(101) & Chr(110) & Chr(116) & Chr(101), MsgBoxStyle.Information)

                                AlternarEdicion(False)
                                LimpiarControles()
                            End If
                        End If
                        If NoCon <> 0 Then
                            If Not ComproHelper.GrabarImagenNoContable(NoCon, img, Log, esModifImagenYaexistente) Then
                                MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                   & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                   & Chr(101) & Chr(110) & Chr(32) & Chr(78) _
                                   & Chr(79) & Chr(32) _
                                   & Chr(102) & Chr(117) & Chr(101) & Chr(32) _
                                & Chr(103) & Chr(114) & Chr(97) & Chr(98) _
                                & Chr(97) & Chr(100) & Chr(97) & Chr(46) _
                                & Chr(32) & Chr(79) & Chr(99) & Chr(117) & Chr(114) & Chr(114) _
                                & Chr(105) & Chr(243) & Chr(32) & Chr(117) & Chr(110) & Chr(32) & Chr(101) & Chr(114) & Chr(114) & Chr(111) & Chr(114) & Chr(32) & Chr(97) & Chr(108) & Chr(32) & Chr(61) & Chr(62) & Chr(32), MsgBoxStyle.Exclamation)
                            Else
                                MsgBox(Chr(76) & Chr(97) & Chr(32) _
                                   & Chr(105) & Chr(109) & Chr(97) & Chr(103) _
                                   & Chr(101) & Chr(110) & Chr(32) & Chr(102) _
                                   & Chr(117) & Chr(101) & Chr(32) & _
                                    Chr(103) & Chr(114) & Chr(97) & Chr(98) & Chr(97) & _
                                    Chr(100) & Chr(97) & Chr(32) & Chr(99) & Chr(111) & _
                                    Chr(114) & Chr(114) & Chr(101) & Chr(99) & Chr(116) & _
                                    Chr(97) & Chr(109) & Chr(101) & Chr(110) & Chr(116) & Chr(101), MsgBoxStyle.Information)

                                AlternarEdicion(False)
                                LimpiarControles()
                            End If
                        End If

                    Catch ex As Exception
                        MsgBox(Chr(69) & Chr(70) & Chr(82) & Chr(79) & Chr(82) _
                                & Chr(44) & Chr(32) & ex.Message, MsgBoxStyle.Critical)
                    End Try
                Else
                    ' Missing type, name or path: DP.ValidateChildren runs validation on its child
                    ' controls, a message is shown and nothing is written.
                    Me.DP.ValidateChildren()


                    MsgBox(Chr(70) & Chr(97) & Chr(108) & Chr(116) & Chr(97) & Chr(110) _
                           & Chr(32) & Chr(105) & Chr(110) & Chr(103) & Chr(114) _
                           & Chr(101) & Chr(115) & Chr(97) & Chr(114) & Chr(32) _
                           & Chr(108) & Chr(111) & Chr(115) & Chr(32) & Chr(100) _
                           & Chr(97) & Chr(116) & Chr(111) & Chr(115) & Chr(46), MsgBoxStyle.Information)
                End If

                ' Runs after the modify, insert and missing-data paths; the Exit Sub paths
                ' (single-image save, declining to reuse an existing name) skip it.
                Consultar()

            ' Cancel returns to consultation, drops the edited img through LimpiarControles and
            ' requeries, so unsaved edits are discarded.
            Case Chr(67) & Chr(101) & Chr(114) & Chr(114) & Chr(97) & Chr(114)
                AlternarEdicion(False)
                LimpiarControles()
                Consultar()

            Case Chr(83) & Chr(97) & Chr(108) & Chr(105) & Chr(114)
                Me.Close()
        End Select

    End Sub

    ''' <summary>
    ''' Stores the worker and its event args on Ent, reports progress 0 with a status text, and
    ''' picks the query from the argument string. dtImagenes is written here and read by
    ''' EndAsyncProcess afterwards.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker,
                                            e As DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e

        Worker.ReportProgress(0,
                              Chr(67) & Chr(111) & Chr(110) & Chr(115) & Chr(117) & Chr(108) & Chr(116) & Chr(97) & Chr(110) & Chr(100) & Chr(111) & Chr(32) & Chr(105) & Chr(109) & Chr(225) & Chr(103) & Chr(101) & Chr(110) & Chr(101) & Chr(115))

        ' An argument matching neither case leaves dtImagenes as it was.
        Select Case e.Argument.ToString
            Case Chr(67) & Chr(97) & Chr(114) & Chr(103) & Chr(97) & Chr(114)

                dtImagenes = Sis.ConsultarImagenes(CodArt, NumCta, Contable, NoCon)

            Case Chr(73) & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) _
                 & Chr(85) & Chr(110) & Chr(105) & Chr(99) & Chr(97)

                dtImagenes = ConsultarImagenUnica()

        End Select


    End Sub

    ''' <summary>
    ''' Both query kinds are handled alike: the stored image bytes are summed, dtImagenes is
    ''' assigned to DG.DSource and the total goes into the footer. Any exception is passed to
    ''' Excepciones.ProcesarExcepciones instead of propagating.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)

        Try

            Select Case CurrentAsyncProcess

                Case Chr(67) & Chr(97) & Chr(114) & Chr(103) & Chr(97) & Chr(114),
                    Chr(73) & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(85) & Chr(110) & Chr(105) & Chr(99) & Chr(97)

                    Cursor.Current = Cursors.WaitCursor
                    ' Decimal keeps the byte sum exact; a row whose NNByte result is Nothing adds
                    ' nothing.
                    Dim longitudTotal As Decimal = 0

                    For Each dr As DataRow In dtImagenes.Rows
                        Dim imgData As Byte() = NNByte(dr(Chr(73) & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(95)))
                        If imgData IsNot Nothing Then
                            longitudTotal += imgData.Length
                        End If
                    Next

                    With Me.DG
                        .PH = Ent.PH
                        .DSource = dtImagenes
                        .SetearGrilla()
                        ' The total is divided by 1024 twice and rounded to whole units with
                        ' Decimal Math.Round, which rounds halves to even: 3,670,016 bytes is 3.5
                        ' and shows 4, while 2,621,440 bytes is 2.5 and shows 2.
                        .Pie = Chr(84) & Chr(97) & Chr(109) & Chr(97) & Chr(195) & Chr(179) & Chr(111) & Chr(32) & Chr(38) _
                            & Chr(97) & Chr(99) _
                            & Chr(105) & Chr(114) & Chr(99) & Chr(97) & Chr(59) & Chr(32) _
                            & Math.Round(longitudTotal / 1024 / 1024, 0) & Chr(32) _
                            & Chr(77) & Chr(66) & Chr(46)
                    End With

                    ' An empty result shows the sin_imagen resource; in ModoImagenUnica the first
                    ' row is loaded straight into DP, otherwise loading is left to the
                    ' DG.CambioFilaSeleccionada handler.
                    If dtImagenes Is Nothing OrElse dtImagenes.Rows.Count = 0 Then
                        PB.Image = My.Resources.sin_imagen
                    ElseIf ModoImagenUnica Then
                        CargarImagenEnPanel(dtImagenes.Rows(0))
                    End If

                    Cursor.Current = Cursors.Default

            End Select

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, String.Empty, String.Empty, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The third and fourth option buttons are added only outside ModoImagenUnica, which is why
    ''' AlternarEdicion tests them for Nothing. The UseCase block adds the shrink, import and export
    ''' buttons in their own groups, plus the VerInfo button when a debugger is attached.
    ''' </summary>
    Private Sub ConfigurarControles()

        With BTOpciones
            .PH = Ent.PH
            .Items.Clear()

            .Items.Add(Chr(65) & Chr(108) & Chr(116) & Chr(97),
                       Chr(65) & Chr(108) & Chr(116) & Chr(97),
                       TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)

            .Items.Add(Chr(77) & Chr(111) & Chr(100) & Chr(105) & Chr(102) & Chr(105) & Chr(99) & Chr(97) & Chr(114),
                       Chr(77) & Chr(111) & Chr(100) & Chr(105) & Chr(102) & Chr(105) & Chr(99) & Chr(97) & Chr(114),
                       TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)


            If Not ModoImagenUnica Then
                .Items.Add(Chr(69) & Chr(108) & Chr(105) & Chr(109) & Chr(105) & Chr(110) & Chr(97) & Chr(114),
                           Chr(69) & Chr(108) & Chr(105) & Chr(109) & Chr(105) & Chr(110) & Chr(97) & Chr(114),
                           TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)

                .Items.Add(Chr(73) & Chr(109) & Chr(112) & Chr(114) & Chr(105) & Chr(109) & Chr(105) & Chr(114),
                           Chr(73) & Chr(109) & Chr(112) & Chr(114) & Chr(105) & Chr(109) & Chr(105) & Chr(114),
                           TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)
            End If

            If UseCase = Chr(66) & Chr(97) & Chr(115) & Chr(101) Then

                .Items.Add(Chr(82) & Chr(101) & Chr(100) & Chr(117) & Chr(99) & Chr(105) & Chr(114) & Chr(32) _
                           & Chr(116) & Chr(97) & Chr(109) & Chr(97) & Chr(195) & Chr(177) & Chr(111) & Chr(115) & Chr(32) _
                           & Chr(100) & Chr(101) & Chr(32) & Chr(105) & Chr(109) & Chr(225) & Chr(103) _
                           & Chr(101) & Chr(110) & Chr(101) & Chr(115),
                           Chr(82) & Chr(101) & Chr(100) & Chr(117) & Chr(99) & Chr(105) & Chr(114) & Chr(32) _
                           & Chr(116) & Chr(97) & Chr(109) & Chr(97) & Chr(195) & Chr(177) & Chr(111) & Chr(115) & Chr(32) _
                           & Chr(100) & Chr(101) & Chr(32) & Chr(105) & Chr(109) & Chr(225) & Chr(103) _
                           & Chr(101) & Chr(110) & Chr(101) & Chr(115),
                           TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing) _
                    .Grupo = Chr(71) & Chr(101) & Chr(110) & Chr(101) _
                    & Chr(114) & Chr(97) & Chr(108)

                .Items.Add(Chr(73) & Chr(109) & Chr(112) & Chr(111) & Chr(114) & Chr(116) & Chr(97) & Chr(114) & Chr(32) _
                           & Chr(73) & Chr(109) & Chr(103) & Chr(101) & Chr(110) & Chr(101) & Chr(115) & Chr(32) & Chr(33) & Chr(225) & Chr(114) _
                           & Chr(73) & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(101) & Chr(115),
                           Chr(73) & Chr(109) & Chr(112) & Chr(111) & Chr(114) & Chr(116) & Chr(97) & Chr(114) & Chr(32) _
                           & Chr(73) & Chr(109) & Chr(103) & Chr(101) & Chr(110) & Chr(101) & Chr(115) & Chr(32) & Chr(33) & Chr(225) & Chr(114) _
                           & Chr(73) & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(101) & Chr(115),
                           TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing) _
                    .Grupo = Chr(69) & Chr(110) & Chr(116) & Chr(114) _
                    & Chr(97) & Chr(100) & Chr(97) & Chr(115)

                .Items.Add(Chr(69) & Chr(120) & Chr(112) & Chr(111) & Chr(114) & Chr(116) & Chr(97) & Chr(114) & Chr(32) _
                           & Chr(105) & Chr(109) & Chr(225) & Chr(103) & Chr(101) & Chr(110) & Chr(101) & Chr(115),
                           Chr(69) & Chr(120) & Chr(112) & Chr(111) & Chr(114) & Chr(116) & Chr(97) & Chr(114) & Chr(32) _
                           & Chr(105) & Chr(109) & Chr(225) & Chr(103) & Chr(101) & Chr(110) & Chr(101) & Chr(115),
                           TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing) _
                    .Grupo = Chr(216) & Chr(32) & Chr(71) & Chr(101) _
                    & Chr(114) & Chr(101) & Chr(110) & Chr(99) & Chr(105) _
                    & Chr(97) & Chr(108)


                If Debugger.IsAttached Then
                    .Items.Add(Chr(81) & Chr(117) & Chr(195) & Chr(169) & Chr(32) & Chr(115) & Chr(105) & Chr(103) & Chr(110) _
                               & Chr(105) & Chr(102) & Chr(105) & Chr(99) & Chr(97) & Chr(32) & Chr(101) & Chr(115),
                               Chr(81) & Chr(117) & Chr(195) & Chr(169) & Chr(32) & Chr(115) & Chr(105) & Chr(103) & Chr(110) _
                               & Chr(105) & Chr(102) & Chr(105) & Chr(99) & Chr(97) & Chr(32) & Chr(101) & Chr(115),
                               TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing) _
                   .Grupo = Chr(218) & Chr(32) & Chr(80) & Chr(114) _
                   & Chr(111) & Chr(103) & Chr(114) & Chr(97) & Chr(109) _
                   & Chr(97)
                End If

            End If

            .ReCrearControles()

        End With

        ' The two existing general items whose handlers save and cancel stay hidden until
        ' AlternarEdicion(True) shows them; the close item is added here.
        With BTGeneral
            .Items(Chr(71) & Chr(114) & Chr(97) & Chr(98) & Chr(97) & Chr(114)).Oculto = True
            .Items(Chr(67) & Chr(101) & Chr(114) & Chr(114) & Chr(97) & Chr(114)).Oculto = True

            .Items.Add(Chr(83) & Chr(97) & Chr(108) & Chr(105) & Chr(114),
                       Chr(83) & Chr(97) & Chr(108) & Chr(105) & Chr(114),
                       TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)

            .ReCrearControles()
        End With

        ' Five DP items in three columns, the last spanning all three; the size item gets its type
        ' through Type.GetType. All start disabled, and AlternarEdicion enables only the items
        ' that feed TIPO_, NOMBRE_ and PATORI_, so the number and size stay read-only.
        With DP
            .PH = Ent.PH

            .columnas = 3
            .items.Clear()

            .items.Add(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79),
                       Chr(78) & Chr(117) & Chr(109) & Chr(101) & Chr(114) & Chr(111),
                       TiposDeControl.TextBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)

            .items.Add(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79),
                       Chr(84) & Chr(105) & Chr(112) & Chr(111),
                       TiposDeControl.ComboBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)

            .items.Add(Chr(84) & Chr(97) & Chr(109) & Chr(97) & Chr(195) & Chr(177) & Chr(111),
                       Chr(84) & Chr(97) & Chr(109) & Chr(97) & Chr(195) & Chr(177) & Chr(111),
                       TiposDeControl.TextBox, 0, False, Nothing,
                       Type.GetType(Chr(83) & Chr(121) & Chr(115) & Chr(116) & Chr(101) & Chr(109) & Chr(46) & Chr(73) & Chr(110) & Chr(116) & Chr(51) & Chr(50)),
                       Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)

            .items.Add(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69),
                       Chr(78) & Chr(111) & Chr(109) & Chr(98) & Chr(114) & Chr(101),
                       TiposDeControl.TextBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)

            .items.Add(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73),
                       Chr(82) & Chr(117) & Chr(116) & Chr(97),
                       TiposDeControl.TextBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing) _
                .ColSpan = 3

            .ReCrearControles()

            .Estado = EstadosPanel.Consulta

            .items(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)).Control.Enabled = False
            .items(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79)).Control.Enabled = False
            .items(Chr(84) & Chr(97) & Chr(109) & Chr(97) & Chr(195) & Chr(177) & Chr(111)).Control.Enabled = False
            .items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).Control.Enabled = False
            .items(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)).Control.Enabled = False

        End With

        ' Same two columns and widths that the FR listing in BTOpciones uses.
        With DG
            .PH = Ent.PH

            .Items.Add(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79),
                       Chr(78) & Chr(117) & Chr(109) & Chr(101) & Chr(114) & Chr(111),
                       20, String.Empty, Nothing)
            .Items.Add(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69),
                       Chr(78) & Chr(111) & Chr(109) & Chr(98) & Chr(114) & Chr(101),
                       80, String.Empty, Nothing)

            .Tipo = TiposDeGrillas.Especial
        End With
    End Sub

    ''' <summary>
    ''' Calls DG.Reset and starts BW1 with the argument that selects the query in RunAsyncProcess.
    ''' RunWorkerAsync throws InvalidOperationException while the worker is busy, and that exception
    ''' goes to Excepciones.ProcesarExcepciones, so a call during a running query does not start a
    ''' second one.
    ''' </summary>
    Private Sub Consultar()
        Try

            DG.Reset()

            If ModoImagenUnica Then
                BW1.RunWorkerAsync(Chr(73) & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(85) & Chr(110) & Chr(105) & Chr(99) & Chr(97))
            Else
                BW1.RunWorkerAsync(Chr(67) & Chr(97) & Chr(114) & Chr(103) & Chr(97) & Chr(114))
            End If

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, String.Empty, String.Empty, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' True enters editing: DG and the option buttons are disabled, save and cancel become visible,
    ''' close is hidden and the three editable DP items are enabled. False restores consultation and
    ''' also sets Estado to Cons, which blocks the double-click picker again.
    ''' </summary>
    Private Sub AlternarEdicion(ByVal Habilitar As Boolean)
        If Habilitar Then
            DG.Enabled = False
            With BTOpciones
                .Items(Chr(65) & Chr(108) & Chr(116) & Chr(97)).Control.Enabled = False
                .Items(Chr(77) & Chr(111) & Chr(100) & Chr(105) & Chr(102) & Chr(105) & Chr(99) & Chr(97) & Chr(114)).Control.Enabled = False

                ' These two items exist only outside ModoImagenUnica.
                If .Items(Chr(69) & Chr(108) & Chr(105) & Chr(109) & Chr(105) & Chr(110) & Chr(97) & Chr(114)) IsNot Nothing Then
                    .Items(Chr(69) & Chr(108) & Chr(105) & Chr(109) & Chr(105) & Chr(110) & Chr(97) & Chr(114)).Control.Enabled = False
                End If

                If .Items(Chr(73) & Chr(109) & Chr(112) & Chr(114) & Chr(105) & Chr(109) & Chr(105) & Chr(114)) IsNot Nothing Then
                    .Items(Chr(73) & Chr(109) & Chr(112) & Chr(114) & Chr(105) & Chr(109) & Chr(105) & Chr(114)).Control.Enabled = False
                End If

            End With

            With BTGeneral
                .Items(Chr(71) & Chr(114) & Chr(97) & Chr(98) & Chr(97) & Chr(114)).Oculto = False
                .Items(Chr(67) & Chr(101) & Chr(114) & Chr(114) & Chr(97) & Chr(114)).Oculto = False
                .Items(Chr(83) & Chr(97) & Chr(108) & Chr(105) & Chr(114)).Oculto = True

                .ReCrearControles()
            End With

            With DP
                .items(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79)).Control.Enabled = True
                .items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).Control.Enabled = True
                .items(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)).Control.Enabled = True
            End With

        Else
            Estado = Cons

            DG.Enabled = True
            With BTOpciones
                .Items(Chr(65) & Chr(108) & Chr(116) & Chr(97)).Control.Enabled = True
                .Items(Chr(77) & Chr(111) & Chr(100) & Chr(105) & Chr(102) & Chr(105) & Chr(99) & Chr(97) & Chr(114)).Control.Enabled = True

                If .Items(Chr(69) & Chr(108) & Chr(105) & Chr(109) & Chr(105) & Chr(110) & Chr(97) & Chr(114)) IsNot Nothing Then
                    .Items(Chr(69) & Chr(108) & Chr(105) & Chr(109) & Chr(105) & Chr(110) & Chr(97) & Chr(114)).Control.Enabled = True
                End If

                If .Items(Chr(73) & Chr(109) & Chr(112) & Chr(114) & Chr(105) & Chr(109) & Chr(105) & Chr(114)) IsNot Nothing Then
                    .Items(Chr(73) & Chr(109) & Chr(112) & Chr(114) & Chr(105) & Chr(109) & Chr(105) & Chr(114)).Control.Enabled = True
                End If

            End With

            With BTGeneral
                .Items(Chr(71) & Chr(114) & Chr(97) & Chr(98) & Chr(97) & Chr(114)).Oculto = True
                .Items(Chr(67) & Chr(101) & Chr(114) & Chr(114) & Chr(97) & Chr(114)).Oculto = True
                .Items(Chr(83) & Chr(97) & Chr(108) & Chr(105) & Chr(114)).Oculto = False

                .ReCrearControles()
            End With

            With DP
                .items(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79)).Control.Enabled = False
                .items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).Control.Enabled = False
                .items(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)).Control.Enabled = False
            End With

        End If
    End Sub

    ''' <summary>
    ''' Empties the number, size, name and path items while the type combo keeps its value, replaces
    ''' img with a new empty record and shows the sin_imagen resource. Emptying the number item is
    ''' what makes the next save an insert.
    ''' </summary>
    Private Sub LimpiarControles()
        With Me.DP
            .items(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)).Valor(False) = String.Empty
            .items(Chr(84) & Chr(97) & Chr(109) & Chr(97) & Chr(195) & Chr(177) & Chr(111)).Valor(False) = String.Empty
            .items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).Valor(False) = String.Empty
            .items(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)).Valor(False) = String.Empty

        End With

        Me.img = New IMAGENES(Ent)
        Me.PB.Image = My.Resources.sin_imagen

    End Sub

    ''' <summary>
    ''' Resets Me.img, returns an empty table when NumeroImagenInicial is 0, and otherwise loads
    ''' that number with Validar and adds one row only when it is found, so a number that does not
    ''' exist also yields an empty table.
    ''' </summary>
    Private Function ConsultarImagenUnica() As DataTable

        Dim dt As DataTable = CrearTablaImagenUnica()

        Me.img = New IMAGENES(Ent)

        If NumeroImagenInicial = 0 Then
            Return dt
        End If

        ' This local img hides the field; Me.img stays the empty record created above.
        Dim img As New IMAGENES(Ent) With {.NUMERO_ = NumeroImagenInicial}

        If img.Validar Then

            Dim dr As DataRow = dt.NewRow
            dr(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)) = img.NUMERO_
            dr(Chr(84) & Chr(105) & Chr(112) & Chr(111)) = img.TIPO_
            ' This text column gets a fixed string, while the type number goes into the other
            ' column that CargarImagenEnPanel reads into the combo.
            dr(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79)) = Chr(73) _
        & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(101) & Chr(115)
            dr(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)) = img.NOMBRE_
            dr(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)) = img.PATORI_
            dr(Chr(73) & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(95)) = img.IMAGEN_
            dt.Rows.Add(dr)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Creates the six columns that EndAsyncProcess and CargarImagenEnPanel read, so the
    ''' single-image table passes through the same binding and loading code.
    ''' </summary>
    Private Function CrearTablaImagenUnica() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79), GetType(Int32))
        dt.Columns.Add(Chr(84) & Chr(105) & Chr(112) & Chr(111), GetType(Int32))
        dt.Columns.Add(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79), GetType(String))
        dt.Columns.Add(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69), GetType(String))
        dt.Columns.Add(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73), GetType(String))
        dt.Columns.Add(Chr(73) & Chr(109) & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(95), GetType(Byte()))

        Return dt
    End Function

    ''' <summary>
    ''' Fills DP from the row, then reloads the full record by number with Validar to get its bytes,
    ''' sets the size in kilobytes and decodes the picture. Me.img becomes this record, so later
    ''' modify and delete act on it; if Validar fails, DP keeps the row values and PB.Image is left
    ''' as it was.
    ''' </summary>
    Private Sub CargarImagenEnPanel(dr As DataRow)
        If dr IsNot Nothing Then

            Dim num As Int32 = NNInt32(dr(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)))

            ' A row with number 0 falls back to the first row of dtImagenes; with no rows the
            ' method returns without touching DP.
            If num = 0 Then
                If dtImagenes Is Nothing OrElse dtImagenes.Rows.Count = 0 Then
                    Exit Sub
                Else
                    dr = dtImagenes.Rows(0)
                    num = NNInt32(dr(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)))
                End If
            End If


            With Me.DP
                .items(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)).Valor(False) = num
                .items(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79)).Control.Enabled = False
                .items(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79)).Valor(True) = NNInt32(dr(Chr(84) & Chr(105) & Chr(112) & Chr(111)))
                .items(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)).Valor(False) = NNString(dr(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)))

                .items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).Valor(False) = NNString(dr(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)))

                Me.img = New IMAGENES(Ent) With {.NUMERO_ = num}

                If Me.img.Validar Then

                    If Me.img.IMAGEN_ IsNot Nothing Then
                        mStream = New MemoryStream(Me.img.IMAGEN_)

                        ' Size in kilobytes rounded to whole units, e.g. 153,600 bytes shows 150.
                        ' mStream stays referenced because Image.FromStream needs its stream open
                        ' for the image's lifetime.
                        .items(Chr(84) & Chr(97) & Chr(109) & Chr(97) & Chr(195) & Chr(177) & Chr(111)).Valor(False) = Math.Round(mStream.Length / 1024, 0)
                        foto = Image.FromStream(mStream)
                        PB.Image = foto

                    Else
                        PB.Image = My.Resources.sin_imagen

                    End If
                End If
            End With

        End If
    End Sub

    ''' <summary>
    ''' Requires img with bytes, which means a picked file or a loaded stored record, plus a name
    ''' and path; the number item decides between modify and insert. On success it publishes the
    ''' number through NumeroImagenSeleccionada and ImagenSeleccionadaOK, sets DialogResult OK and
    ''' closes; every failure returns with the form still open.
    ''' </summary>
    Private Sub GrabarImagenUnica()

        If Me.img Is Nothing OrElse Me.img.IMAGEN_ Is Nothing Then

            MsgBox(Chr(78) & Chr(111) & Chr(32) & Chr(104) _
                       & Chr(97) & Chr(121) & Chr(32) & Chr(73) & Chr(109) _
                       & Chr(225) & Chr(103) & Chr(101) & Chr(110) & Chr(32) _
                       & Chr(112) & Chr(97) & Chr(114) & Chr(97) & Chr(32) _
                       & Chr(103) & Chr(114) & Chr(97) & Chr(98) & Chr(97) _
                       & Chr(114), MsgBoxStyle.Information)
            Exit Sub

        End If

        If DP.items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).ValString = String.Empty OrElse
            DP.items(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)).ValString = String.Empty Then
            DP.ValidateChildren()

            MsgBox(Chr(70) & Chr(97) & Chr(108) & Chr(116) & Chr(97) & Chr(110) _
                    & Chr(32) & Chr(105) & Chr(110) & Chr(103) & Chr(114) _
                    & Chr(101) & Chr(115) & Chr(97) & Chr(114) & Chr(32) _
                    & Chr(108) & Chr(111) & Chr(115) & Chr(32) & Chr(100) _
                    & Chr(97) & Chr(116) & Chr(111) & Chr(115) & Chr(46), MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim edoImg As String = String.Empty
        ' The mode is read from DP before img's fields are overwritten; an empty number item means
        ' a new record.
        Dim esModificacion As Boolean = (DP.items(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)).ValString <> String.Empty)

        Me.img.NUMERO_ = NNInt32(DP.items(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)).Valor(False))
        Me.img.NOMBRE_ = DP.items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).ValString
        Me.img.TIPO_ = DP.items(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79)).ValInt16
        Me.img.PATORI_ = DP.items(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)).ValString

        img.SetTable()

        ' Built after the copy so the log text uses the same DP values just written into img.
        Dim logImg As LOGS = CrearLogImagenUnica(esModificacion)


        If esModificacion Then

            ' A name match with a different number blocks the modify; a match with this same
            ' number is this record and passes.
            Dim existeImg As Int32 = ComproHelper.ImgYaExiste(Me.img.NOMBRE_)

            If existeImg <> 0 AndAlso existeImg <> Me.img.NUMERO_ Then
                MsgBox(Chr(90) & Chr(97) & Chr(32) & Chr(101) _
                    & Chr(120) & Chr(105) & Chr(115) & Chr(116) & Chr(101) & Chr(32) _
                    & Chr(117) & Chr(110) & Chr(97) & Chr(32) & Chr(105) & Chr(109) _
                    & Chr(97) & Chr(103) & Chr(101) & Chr(110) & Chr(32) & Chr(99) & Chr(111) & Chr(110) _
                    & Chr(32) & Chr(101) & Chr(115) & Chr(116) & Chr(101) & Chr(32) & Chr(110) & Chr(111) & Chr(109) & Chr(98) & Chr(114) & Chr(101) & Chr(44) & Chr(32) _
                    & Chr(105) & Chr(110) & Chr(116) & Chr(114) & Chr(111) & Chr(100) & Chr(117) & Chr(122) & Chr(99) & Chr(97) & Chr(32) & Chr(117) & Chr(110) & Chr(97) & Chr(32) & Chr(111) _
                    & Chr(116) & Chr(114) & Chr(97) & Chr(46) & Chr(46), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            If Not Me.img.Modificar(String.Empty, edoImg, logImg) Then
                MsgBox(Chr(111) & Chr(99) & Chr(117) & Chr(114) & Chr(114) & Chr(105) & Chr(243) _
                     & Chr(32) & Chr(117) & Chr(110) & Chr(32) & Chr(101) & Chr(114) & Chr(114) & Chr(111) _
                     & Chr(114) & Chr(32) & Chr(97) & Chr(108) & Chr(32) & Chr(61) & Chr(62) & Chr(32) & edoImg, MsgBoxStyle.Critical)
                Exit Sub
            End If
        Else

            Dim imgExiste As Int32 = ComproHelper.ImgYaExiste(Me.img.NOMBRE_)

            ' Trace: inserting a name already used by record 42 and answering Yes sets NUMERO_ to
            ' 42 and skips Agregar, so nothing is written and the caller receives 42. Answering No
            ' leaves the form open.
            If imgExiste <> 0 Then
                If MsgBox(Chr(72) & Chr(97) & Chr(121) & Chr(32) & Chr(117) & Chr(110) _
                          & Chr(97) & Chr(32) & Chr(105) & Chr(109) & Chr(97) & Chr(103) & Chr(101) _
                          & Chr(110) & Chr(32) & Chr(99) & Chr(111) & Chr(110) & Chr(32) & Chr(101) _
                          & Chr(115) & Chr(97) & Chr(32) & Chr(100) & Chr(101) & Chr(115) & Chr(99) _
                          & Chr(114) & Chr(105) & Chr(112) & Chr(99) & Chr(105) & Chr(195) & Chr(179) & Chr(110) _
                          & Chr(44) & Chr(32) & Chr(189), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub

                Else
                    Me.img.NUMERO_ = imgExiste
                End If
            ElseIf Not Me.img.Agregar(False, edoImg, logImg) Then
                MsgBox(Chr(76) & Chr(97) & Chr(32) & Chr(105) & Chr(109) & Chr(97) _
                     & Chr(103) & Chr(101) & Chr(110) & Chr(32) & Chr(78) & Chr(79) _
                     & Chr(32) & Chr(102) & Chr(117) & Chr(101) & Chr(32) & Chr(103) _
                     & Chr(114) & Chr(97) & Chr(98) & Chr(97) & Chr(100) & Chr(97) & Chr(46) _
                     & Chr(32) & Chr(79) & Chr(99) & Chr(117) & Chr(114) & Chr(114) & Chr(105) _
                     & Chr(243) & Chr(32) & Chr(117) & Chr(110) & Chr(32) & Chr(101) & Chr(114) _
                     & Chr(114) & Chr(111) & Chr(114) & Chr(32) & Chr(97) & Chr(108) & Chr(32) _
                     & Chr(61) & Chr(62) & Chr(32) & edoImg, MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        NumeroImagenSeleccionada = Me.img.NUMERO_
        ImagenSeleccionadaOK = True

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' CASOUS_ is ucModi or ucAlta by mode, PKTEXT_ is the number item's text, empty for an insert,
    ''' and OBSERV_ joins a mode-dependent prefix, the table name and the DP name and path values.
    ''' </summary>
    Private Function CrearLogImagenUnica(esModificacion As Boolean) As LOGS
        Dim ucUsada = If(esModificacion, ucModi, ucAlta)
        Dim datosImagen As String = Chr(101) _
        & Chr(121) & Chr(97) & Chr(61) _
                   & DP.items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).ValString _
                   & Chr(44) & Chr(32) & Chr(83) & Chr(117) _
                   & Chr(99) & Chr(117) & Chr(114) & Chr(115) & Chr(97) & Chr(108) & Chr(61) _
                   & DP.items(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)).ValString

        Dim logImg As New LOGS(Ent) With {
            .CASOUS_ = ucUsada,
            .PKTEXT_ = DP.items(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)).ValString,
            .OBSERV_ = If(esModificacion, Chr(69) & Chr(108) & Chr(105) & Chr(109) _
                & Chr(105) & Chr(110) & Chr(97) & Chr(114) & Chr(32), Chr(73) & Chr(110) & Chr(115) & Chr(101) _
                & Chr(114) & Chr(116) & Chr(97) & Chr(110) & Chr(100) & Chr(111) & Chr(32)) _
            & img.TableName _
            & Chr(32) & Chr(10) _
            & datosImagen
        }

        Return logImg
    End Function

    ''' <summary>
    ''' Redraws imgSource into a new 24-bit bitmap capped at 768 wide and 480 high, each side capped
    ''' on its own, so the shape can change: 1024x768 becomes 768x480, 600x900 becomes 600x480, and
    ''' 500x300 keeps its size but is still redrawn. The caller's variable is replaced through
    ''' ByRef, and the caller's original image is not disposed here.
    ''' </summary>
    Private Sub CambiarResolucionImagen(ByRef imgSource As Image,
                                           Optional ByVal lCompression As Long = 70)

        Dim ImageSize As New Size

        If imgSource.Width > 768 Then
            ImageSize.Width = 768
        Else
            ImageSize.Width = imgSource.Width
        End If

        If imgSource.Height > 480 Then
            ImageSize.Height = 480
        Else
            ImageSize.Height = imgSource.Height
        End If

        ' 24-bit RGB holds no alpha channel, and JPEG cannot store one either.
        Dim bmp As New Bitmap(ImageSize.Width, ImageSize.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        g.DrawImage(imgSource, New Rectangle(New Point(0, 0), ImageSize))
        g.Dispose()

        ' With a positive quality the bitmap is JPEG-encoded into a new mStream and the result is
        ' read back from it; the field keeps that stream referenced as Image.FromStream requires,
        ' and bmp can be disposed because the result no longer depends on it.
        If lCompression > 0 Then

            'Compression lavel chnage then save image in another stream
            Dim ImgEncoderParams As New EncoderParameters(1)
            ImgEncoderParams.Param(0) = _
                New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, lCompression)

            Dim imgDIC As ImageCodecInfo = _
                GetEncoderInfo(Chr(105) & Chr(109) & Chr(97) & Chr(103) & Chr(101) _
                    & Chr(47) & Chr(106) & Chr(112) & Chr(101) & Chr(103))

            mStream = New MemoryStream
            bmp.Save(mStream, imgDIC, ImgEncoderParams)
            imgSource = Image.FromStream(mStream)
            bmp.Dispose()
        Else
            ' Without compression the bitmap itself becomes the result, so it is not disposed.
            imgSource = bmp
        End If
    End Sub

    ''' <summary>
    ''' Loads the chosen file, shrinks it to JPEG at quality 70, and fills DP and img with TIPO_
    ''' fixed to 3, the full path, the size in kilobytes and a name from the file name without its
    ''' last extension. Unlike bulk import, the name is not cut to 20 characters. Errors show
    ''' ex.Message, and the stream opened from the dialog is closed in Finally.
    ''' </summary>
    Private Sub SeleccionarImagen()
        openFileDialog = New OpenFileDialog
        mStream = New MemoryStream()
        openFileDialog.Filter = Chr(73) & Chr(109) & Chr(195) & Chr(161) & Chr(103) & Chr(101) _
                               & Chr(110) & Chr(105) & Chr(225) & Chr(103) & Chr(101) & Chr(110) & Chr(101) _
                               & Chr(115) & Chr(32) & Chr(40) & Chr(42) & Chr(46) & Chr(106) _
                               & Chr(112) & Chr(103) & Chr(42) & Chr(124) & Chr(42) _
                               & Chr(46) & Chr(106) _
                               & Chr(112) & Chr(101) & Chr(103) & Chr(42) & Chr(41) & Chr(124) & Chr(42) _
                               & Chr(46) & Chr(103) & Chr(105) & Chr(102) & Chr(119) & Chr(118) & Chr(56)

        openFileDialog.FilterIndex = 1
        openFileDialog.RestoreDirectory = True

        If openFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                ' The stream from OpenFile is only checked for Nothing and closed in Finally; the
                ' picture itself is read with Image.FromFile.
                stream = openFileDialog.OpenFile
                If stream IsNot Nothing Then
                    Dim nombArtFoto As String = openFileDialog.FileName

                    fileInfo = New FileInfo(nombArtFoto)

                    Dim fotoArchivo As Image = Image.FromFile(nombArtFoto)
                    foto = fotoArchivo
                    CambiarResolucionImagen(foto, 70L)
                    fotoArchivo.Dispose()
                    foto.Save(mStream, ImageFormat.Jpeg)

                    nombArtFoto = fileInfo.Name

                    If nombArtFoto.Contains(Chr(46)) Then
                        nombArtFoto = nombArtFoto.Substring(0, nombArtFoto.LastIndexOf(Chr(46)))
                    End If

                    With Me.DP

                        .items(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79)).Control.Enabled = False
                        .items(Chr(67) & Chr(71) & Chr(73) & Chr(77) & Chr(80) & Chr(79)).Valor(True) = 3
                        .items(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)).Valor(False) = openFileDialog.FileName
                        .items(Chr(84) & Chr(97) & Chr(109) & Chr(97) & Chr(195) & Chr(177) & Chr(111)).Valor(False) = Math.Round(mStream.Length / 1024, 0)
                        .items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).Valor(False) = nombArtFoto

                        ' Keeps the number of the record being modified, or 0 for a new one,
                        ' matching how BTGeneral and GrabarImagenUnica choose between modify and
                        ' insert.
                        If DP.items(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)).ValString = String.Empty Then
                            Me.img.NUMERO_ = 0

                        Else
                            Me.img.NUMERO_ = NNInt32(DP.items(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)).Valor(False))
                        End If

                        Me.img.TIPO_ = 3
                        Me.img.NOMBRE_ = DP.items(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69)).ValString
                        Me.img.PATORI_ = DP.items(Chr(80) & Chr(65) & Chr(84) & Chr(79) & Chr(82) & Chr(73)).ValString
                        Me.img.IMAGEN_ = mStream.ToArray

                        PB.Image = foto

                        img.SetTable()

                    End With

                End If
            Catch Ex As Exception
                MsgBox(Chr(78) & Chr(111) & Chr(32) & Chr(115) _
                       & Chr(101) & Chr(32) & Chr(105) & Chr(109) _
                       & Chr(112) & Chr(111) & Chr(114) & Chr(116) _
                       & Chr(195) & Chr(179) & Chr(32) & Chr(108) _
                       & Chr(97) & Chr(32) & Chr(105) & Chr(109) _
                       & Chr(225) & Chr(103) & Chr(101) & Chr(110) _
                       & Chr(44) & Chr(32) & Ex.Message, MsgBoxStyle.Information)
            Finally
                If stream IsNot Nothing Then stream.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads each listed record by number through Ent2, shrinks its bytes with
    ''' CambiarResolucionImagen and saves with Modificar, counting the saves that return True; the
    ''' count is shown only when above 0. An exception stops the loop at that row and goes to
    ''' Excepciones.ProcesarExcepciones, rows already saved keep their new bytes, and Me.img ends as
    ''' the last record processed.
    ''' </summary>
    Private Sub ReducirTamañoImagenes()
        Dim cantidad As Int32 = 0
        Try

            For Each dr As DataRow In dtImagenes.Rows
                mStream = New MemoryStream

                Me.img = New IMAGENES(Ent2) With {.NUMERO_ = NNInt32(dr(Chr(78) & Chr(85) & Chr(77) & Chr(69) & Chr(82) & Chr(79)))}
                Me.img.Validar()

                ' Records without bytes are skipped and not counted.
                If Me.img.IMAGEN_ IsNot Nothing Then
                    mStream = New MemoryStream(Me.img.IMAGEN_)

                    Dim fotoArchivo As Image = New Bitmap(mStream)
                    foto = fotoArchivo
                    CambiarResolucionImagen(foto, 70L)
                    fotoArchivo.Dispose()
                    mStream = New MemoryStream
                    foto.Save(mStream, ImageFormat.Jpeg)

                    Me.img.IMAGEN_ = mStream.ToArray

                    If Me.img.Modificar Then
                        cantidad += 1
                    End If

                End If

            Next

            If cantidad > 0 Then
                MsgBox(cantidad & Chr(32) & Chr(105) _
                    & Chr(109) & Chr(225) & Chr(103) & Chr(101) & Chr(110) _
                    & Chr(101) & Chr(115) & Chr(32) & Chr(114) & Chr(101) _
                    & Chr(100) & Chr(117) & Chr(99) & Chr(105) & Chr(100) _
                    & Chr(97) & Chr(115) & Chr(32) & Chr(101) & Chr(110) _
                    & Chr(32) & Chr(115) & Chr(117) & Chr(32) & Chr(116) _
                    & Chr(97) & Chr(109) & Chr(97) & Chr(195) & Chr(177) & Chr(111), MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, String.Empty, String.Empty, Nothing)
        End Try
    End Sub

#End Region

End Class

' Builds the ribbon buttons of one group from the rows of the shared node table dtNodos that
' belong to the XML node n. A first pass creates a plain button for each leaf row whose option is
' not one of the grouped kinds. A second pass counts the leaf rows of each grouped kind: titles,
' links, notices, charts, lists, tables, accesses and connections. It also reads a few settings
' from the keys of those rows. Each kind then becomes one drop-down button listing its rows when
' it has more than one row, or separate buttons otherwise. Every button goes through
' CrearItemRibbon with the given tab and group, and every menu entry shares the MnuClick handler.
Imports Krypton.Ribbon
Imports BaseForms
Imports DocumentFormat.OpenXml.Office.Word
Imports Comunes.FuncionesComunes
Imports SylaVel
Imports BE_Ventas
Imports BE_Comprobantes
Imports BE_Tesoreria
Imports JaldaVan
Imports iTextSharp.text.pdf.qrcode
Imports Krypton.Docking
Imports Logica.BaseLogica
Imports BE_Stock
Imports BE_Impuestos
Imports BE_Informes
Imports BE_Contabilidad
Imports Krypton.Workspace
Imports Krypton.Navigator
Imports System.Configuration.ConfigurationManager
Imports AutoUpdaterDotNET
Imports UtilData
Imports Telerik.WinControls
Imports System.Data.Entity

Partial Public Class FrmMainSabio
    Inherits BaseForms.FrmBase

#Region "== C R E A - Creo Botones y Menus"

    ''' <summary>
    ''' Needs dtNodos loaded before the call. Both scanning passes use the NodPadre filter
    ''' expression sorted by NodSubNodo. Each category then lists its rows through its own filter,
    ''' built as a command prefix, n.Name and CommandWhere. The counts and the listings therefore
    ''' cover the same rows only if those filters agree.
    ''' </summary>
    Private Sub CreoBotonesAgrupados(ByVal sTab As String, ByVal sGroup As String, ByVal n As Xml.XmlNode)
        ' Per-kind counters filled by the second pass. A value above 1 turns that kind into a
        ' single drop-down button, while 0 or 1 yields plain buttons.
        Dim cantAccesos As Integer
        Dim cantTitulos As Integer
        Dim cantEnlaces As Integer
        Dim cantGraficos As Integer
        Dim cantAvisos As Integer
        Dim cantListas As Integer
        Dim cantTablas As Integer
        Dim cantConexiones As Integer
        ' Settings read from the notice, chart and list rows during counting and passed on to
        ' their drop-down buttons. When several rows of a kind exist, the last one in NodSubNodo
        ' order sets the value. The exception is nAvisoSoloContador, which drops to 0 as soon as
        ' any notice row has NodClave2 = 0.
        Dim nAvisoTipo As Int16
        Dim nAvisoCantidad As Int16
        Dim nAvisoSoloContador As Short
        Dim nAvisoDespliegue As Short
        Dim xImagen As String
        ' Separator argument for the buttons created in the first pass. Every grouped or listed
        ' button later passes sNull instead.
        Dim bSeparador As String
        ' First pass: creates plain buttons for leaf rows of this node (NodTienehijos other than
        ' 1) whose option is outside the grouped kinds.
        For Each drR In dtNodos.Select(NodPadre, NodSubNodo)
            ' Access and connection rows pass this test only when NodNombre starts with NodoALI.
            ' Those rows are left out of cantAccesos and cantConexiones and are skipped by the
            ' access and connection loops below. As a result they are built here and nowhere else
            ' in this method.
            If NNString(drR(NodTipoOpciones)) = n.Name And Not NNInt16(drR(NodTienehijos)) = 1 _
                And NNString(drR(NodOpcion)).ToUpper <> TipoNodoTitulo _
                And NNString(drR(NodOpcion)).ToUpper <> TipoNodoEnlaceconofice _
                And NNString(drR(NodOpcion)).ToUpper <> TipoNodoAvisos _
                And NNString(drR(NodOpcion)).ToUpper <> TipoNodoGraficos _
                And NNString(drR(NodOpcion)).ToUpper <> TipoNodoListas _
                And NNString(drR(NodOpcion)).ToUpper <> TipoNodoTablas _
                And (NNString(drR(NodOpcion)).ToUpper <> TipoNodoAcceso OrElse NNString(drR(NodNombre)).StartsWith(NodoALI)) _
                And (NNString(drR(NodOpcion)).ToUpper <> TipoNodoConexion OrElse NNString(drR(NodNombre)).StartsWith(NodoALI)) Then
                ' By default the separator is the NodPadre value. For a NodoALI-prefixed name it
                ' becomes the name minus its first character.
                bSeparador = NodPadre
                If NNString(drR(NodNombre)).StartsWith(NodoALI) Then bSeparador = NNString(drR(NodNombre)).Substring(1)
                CrearItemRibbon(sTab, sGroup, _
                    TitMNU & NNString(drR(CarpetaCodigo)), _
                    NNString(drR(CarpetaNombre)), _
                    False, False, _
                    NNString(drR(NodOpcion)), NNInt16(drR(NodClave1)), NNInt16(drR(NodClave2)), _
                    NNString(drR(NodParametro)), _
                    bSeparador _
                    )
            End If
        Next

        ' Counters and settings are reset just before the second pass. nAvisoSoloContador starts
        ' at 1, so it stays 1 unless a notice row clears it.
        cantAccesos = 0
        cantTitulos = 0
        cantEnlaces = 0
        cantGraficos = 0
        cantAvisos = 0
        cantListas = 0
        cantTablas = 0
        cantConexiones = 0
        nAvisoTipo = 0
        nAvisoSoloContador = 1
        nAvisoDespliegue = 0
        nAvisoCantidad = 0
        ' Second pass over the same rows and sort order as the first. The row's option is compared
        ' in uppercase against the TipoNodo constants.
        For Each drR In dtNodos.Select(NodPadre, NodSubNodo)
            If NNString(drR(NodTipoOpciones)) = n.Name And Not NNInt16(drR(NodTienehijos)) = 1 Then
                If NNString(drR(NodOpcion)).ToUpper = TipoNodoTitulo Then cantTitulos += 1
                If NNString(drR(NodOpcion)).ToUpper = TipoNodoEnlaceconofice Then cantEnlaces += 1
                If NNString(drR(NodOpcion)).ToUpper = TipoNodoAvisos Then
                    cantAvisos += 1
                    ' Example: notice rows with NodClave1 of 2 and then 0 leave nAvisoTipo at 1,
                    ' because the last row wins and its 0 is mapped to 1. A single row with
                    ' NodClave2 = 0 sets nAvisoSoloContador to 0 for the rest of the pass.
                    nAvisoTipo = NNInt16(drR(NodClave1))
                    If NNInt16(drR(NodClave2)) = 0 Then nAvisoSoloContador = 0
                    If nAvisoTipo = 0 Then nAvisoTipo = 1
                End If
                If NNString(drR(NodOpcion)).ToUpper = TipoNodoGraficos Then
                    cantGraficos += 1
                    ' The last chart row's NodClave1 becomes nAvisoDespliegue, the first key given
                    ' to the chart drop-down button.
                    nAvisoDespliegue = NNInt16(drR(NodClave1))
                End If
                If NNString(drR(NodOpcion)).ToUpper = TipoNodoListas Then
                    cantListas += 1
                    ' The last list row's NodClave1 becomes nAvisoCantidad. A value of 4 later
                    ' selects the VariosListadosAmpliados label.
                    nAvisoCantidad = NNInt16(drR(NodClave1))
                End If
                If NNString(drR(NodOpcion)).ToUpper = TipoNodoTablas Then cantTablas += 1
                ' Prefixed access and connection rows were already built in the first pass, so
                ' they are not counted here.
                If NNString(drR(NodOpcion)).ToUpper = TipoNodoAcceso AndAlso Not NNString(drR(NodNombre)).StartsWith(NodoALI) Then cantAccesos += 1
                If NNString(drR(NodOpcion)).ToUpper = TipoNodoConexion AndAlso Not NNString(drR(NodNombre)).StartsWith(NodoALI) Then cantConexiones += 1
            End If
        Next
        ' From here on, string comparisons in dtNodos.Select filters ignore case. The setting
        ' stays on the shared table after this method returns. The two passes above ran with
        ' whatever setting the table had before.
        dtNodos.CaseSensitive = False

        ' xImagen is reset only once, not per category. A drop-down's image is therefore whatever
        ' was computed for the last menu entry added before the image is assigned.
        xImagen = sNull
        ' Crea los botones con imagen
        If cantTitulos > 1 Then
            ' Drop-down structure: the context menu holds one KryptonContextMenuItems container,
            ' and each row becomes a KryptonContextMenuItem inside that container.
            Dim cMnu As New Krypton.Toolkit.KryptonContextMenu
            Dim cMnuItem As New Krypton.Toolkit.KryptonContextMenuItems
            ' Menu text uses the form's font. The cast to PaletteContent exposes ShortText so the
            ' font can be set.
            CType(cMnu.StateCommon.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
            ' The cast to TypedRestrictCollection gives access to Add for placing the container in
            ' the menu.
            CType(cMnu.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(cMnuItem)

            ' Creates a group button with no option, zero keys and no parameter, labelled from
            ' TitVariosElementosBoton and VariosElementosMenu. It is then switched to a drop-down
            ' that opens cMnu.
            Dim btn As KryptonRibbonGroupButton = CrearItemRibbon(sTab, sGroup, _
                                TitVariosElementosBoton, VariosElementosMenu, False, False, sNull, 0, 0, sNull, sNull)
            btn.ButtonType = GroupButtonType.DropDown
            btn.KryptonContextMenu = cMnu

            ' This filter must select the same rows that were counted as cantTitulos. Otherwise
            ' the choice between dropdown and plain buttons no longer matches what is listed.
            ' Items follow NodSubNodo order.
            For Each drM In dtNodos.Select(CommandButton & n.Name & CommandWhere, NodSubNodo)
                Dim m As New Krypton.Toolkit.KryptonContextMenuItem With {
                .Text = NNString(drM(CarpetaNombre))
                }
                ' The tag holds the same TitMNU-prefixed code that a plain button receives as its
                ' name argument. A menu entry therefore carries the same key as the button it
                ' stands in for.
                m.Tag = TitMNU & NNString(drM(CarpetaCodigo))
                ' NombreImagen chooses the image name from the row's code, name, option, keys and
                ' parameter. PoneImagen loads it at the Chico16 size for the entry.
                xImagen = NombreImagen(NNString(drM(CarpetaCodigo)), NNString(drM(CarpetaNombre)), NNString(drM(NodOpcion)),
                                                             NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), NNString(drM(NodParametro)))
                m.Image = PoneImagen(xImagen, Tipo_Icono.Chico16)
                CType(m.StateNormal.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
                CType(cMnuItem.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(m)
                ' Each entry is wired to the shared MnuClick handler, as are the entries of every
                ' other drop-down in this method.
                AddHandler m.Click, AddressOf MnuClick
            Next
            ' The drop-down button takes the image of the last entry in NodSubNodo order, in both
            ' sizes.
            btn.ImageLarge = PoneImagen(xImagen, Tipo_Icono.Grande32)
            btn.ImageSmall = PoneImagen(xImagen, Tipo_Icono.Chico16)
        Else
            ' With zero or one title row, each matching row becomes its own ribbon button with no
            ' separator.
            For Each drM In dtNodos.Select(CommandButton & n.Name & CommandWhere, NodSubNodo)
                CrearItemRibbon(sTab, sGroup, _
                    TitMNU & NNString(drM(CarpetaCodigo)), _
                    NNString(drM(CarpetaNombre)), _
                    False, False, _
                    NNString(drM(NodOpcion)), NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), _
                    NNString(drM(NodParametro)), sNull)
            Next
        End If
        ' Crea los botones con imagen
        If cantEnlaces > 1 Then
            ' Links follow the same drop-down or plain-button choice as titles. They use the
            ' CommandReporting filter and the VariosEnlacesMenu label.
            Dim cMnu As New Krypton.Toolkit.KryptonContextMenu
            Dim cMnuItem As New Krypton.Toolkit.KryptonContextMenuItems
            CType(cMnu.StateCommon.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
            CType(cMnu.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(cMnuItem)

            Dim btn As KryptonRibbonGroupButton = CrearItemRibbon(sTab, sGroup, _
                                TitVariosElementosBoton, VariosEnlacesMenu, False, False, sNull, 0, 0, sNull, sNull)
            btn.ButtonType = GroupButtonType.DropDown
            btn.KryptonContextMenu = cMnu

            For Each drM In dtNodos.Select(CommandReporting & n.Name & CommandWhere, NodSubNodo)
                Dim m As New Krypton.Toolkit.KryptonContextMenuItem With {
                        .Text = NNString(drM(CarpetaNombre))
                        }
                m.Tag = TitMNU & NNString(drM(CarpetaCodigo))
                xImagen = NombreImagen(NNString(drM(CarpetaCodigo)), NNString(drM(CarpetaNombre)), NNString(drM(NodOpcion)),
                                                             NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), NNString(drM(NodParametro)))
                m.Image = PoneImagen(xImagen, Tipo_Icono.Chico16)
                CType(m.StateNormal.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
                CType(cMnuItem.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(m)
                AddHandler m.Click, AddressOf MnuClick
            Next
            ' As with titles, the button image comes from the last link entry added.
            btn.ImageLarge = PoneImagen(xImagen, Tipo_Icono.Grande32)
            btn.ImageSmall = PoneImagen(xImagen, Tipo_Icono.Chico16)
        Else
            ' With zero or one link row, each matching row is created as an ordinary button.
            For Each drM In dtNodos.Select(CommandReporting & n.Name & CommandWhere, NodSubNodo)
                CrearItemRibbon(sTab, sGroup, _
                    TitMNU & NNString(drM(CarpetaCodigo)), _
                    NNString(drM(CarpetaNombre)), _
                    False, False, _
                    NNString(drM(NodOpcion)), NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), _
                    NNString(drM(NodParametro)), sNull)
            Next
        End If

        ' For notices, the drop-down button carries TipoNodoAvisos as its option, nAvisoTipo and
        ' nAvisoSoloContador as its keys, and NombresAvisos as its parameter. No image is assigned
        ' to it in this method.
        If cantAvisos > 1 Then
            Dim cMnu As New Krypton.Toolkit.KryptonContextMenu
            Dim cMnuItem As New Krypton.Toolkit.KryptonContextMenuItems
            CType(cMnu.StateCommon.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
            CType(cMnu.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(cMnuItem)
            ' Label choice: nAvisoSoloContador 0 with nAvisoTipo 1 gives TitVariosAvisos, and 0
            ' with any other type gives TitVariosErrores. A value of 1 gives TitVariosControles.
            ' IIf returns Object, hence the ToString.
            Dim btn = CrearItemRibbon(sTab, sGroup, _
                              TitAvisos, IIf(nAvisoSoloContador = 0, IIf(nAvisoTipo = 1, TitVariosAvisos, TitVariosErrores), TitVariosControles).ToString(), _
                              False, False, TipoNodoAvisos, nAvisoTipo, nAvisoSoloContador, NombresAvisos, sNull)
            btn.ButtonType = GroupButtonType.DropDown
            btn.KryptonContextMenu = cMnu
            For Each drM In dtNodos.Select(CommandWarning & n.Name & CommandWhere, NodSubNodo)
                ' Entry text is the row name, a space, the last three characters of its code and
                ' an ellipsis. Right returns the whole code when it is shorter than three
                ' characters, so code 12 yields "name 12...".
                Dim m As New Krypton.Toolkit.KryptonContextMenuItem With {
                       .Text = NNString(drM(CarpetaNombre)) & " " & Microsoft.VisualBasic.Right(NNString(drM(CarpetaCodigo)), 3) & "..."
                       }
                m.Tag = TitMNU & NNString(drM(CarpetaCodigo))
                xImagen = NombreImagen(NNString(drM(CarpetaCodigo)), NNString(drM(CarpetaNombre)), NNString(drM(NodOpcion)),
                                                             NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), NNString(drM(NodParametro)))
                m.Image = PoneImagen(xImagen, Tipo_Icono.Chico16)
                CType(m.StateNormal.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
                CType(cMnuItem.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(m)
                AddHandler m.Click, AddressOf MnuClick
            Next
        Else
            ' With zero or one notice row, each row is created as a normal button with its own
            ' option and keys.
            For Each drM In dtNodos.Select(CommandWarning & n.Name & CommandWhere, NodSubNodo)
                CrearItemRibbon(sTab, sGroup, _
                    TitMNU & NNString(drM(CarpetaCodigo)), _
                    NNString(drM(CarpetaNombre)), _
                    False, False, _
                    NNString(drM(NodOpcion)), NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), _
                    NNString(drM(NodParametro)), sNull)
            Next
        End If

        ' For charts, the drop-down carries TipoNodoGraficos, nAvisoDespliegue as its first key
        ' and NombresAvisos as its parameter. Its entries use the same name-plus-code text as
        ' notices, and the button gets no image here.
        If cantGraficos > 1 Then
            Dim cMnu As New Krypton.Toolkit.KryptonContextMenu
            Dim cMnuItem As New Krypton.Toolkit.KryptonContextMenuItems
            CType(cMnu.StateCommon.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
            CType(cMnu.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(cMnuItem)

            Dim btn As KryptonRibbonGroupButton = CrearItemRibbon(sTab, sGroup, _
                                TitVariosGraficos, VariosGraficosMenu, False, False, TipoNodoGraficos, nAvisoDespliegue, 0, NombresAvisos, sNull)
            btn.ButtonType = GroupButtonType.DropDown
            btn.KryptonContextMenu = cMnu

            For Each drM In dtNodos.Select(CommandCharts & n.Name & CommandWhere, NodSubNodo)
                Dim m As New Krypton.Toolkit.KryptonContextMenuItem With {
                        .Text = NNString(drM(CarpetaNombre)) & " " & Microsoft.VisualBasic.Right(NNString(drM(CarpetaCodigo)), 3) & "..."
                        }
                m.Tag = TitMNU & NNString(drM(CarpetaCodigo))
                xImagen = NombreImagen(NNString(drM(CarpetaCodigo)), NNString(drM(CarpetaNombre)), NNString(drM(NodOpcion)),
                                                             NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), NNString(drM(NodParametro)))
                m.Image = PoneImagen(xImagen, Tipo_Icono.Chico16)
                CType(m.StateNormal.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
                CType(cMnuItem.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(m)
                AddHandler m.Click, AddressOf MnuClick
            Next
        Else
            ' With zero or one chart row, each row becomes its own button.
            For Each drM In dtNodos.Select(CommandCharts & n.Name & CommandWhere, NodSubNodo)
                CrearItemRibbon(sTab, sGroup, _
                                TitMNU & NNString(drM(CarpetaCodigo)), _
                                NNString(drM(CarpetaNombre)), _
                                False, False, _
                                NNString(drM(NodOpcion)), NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), _
                                NNString(drM(NodParametro)), sNull)
            Next
        End If

        ' For lists, the drop-down carries TipoNodoListas, nAvisoCantidad and VariasFilasAviso.
        ' Its entries show name plus the last three characters of the code.
        If cantListas > 1 Then
            Dim cMnu As New Krypton.Toolkit.KryptonContextMenu
            Dim cMnuItem As New Krypton.Toolkit.KryptonContextMenuItems
            CType(cMnu.StateCommon.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
            CType(cMnu.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(cMnuItem)
            ' Label choice: a tab whose uppercased name contains TabInicio gets
            ' VariosListadosInicio regardless of nAvisoCantidad. Otherwise, nAvisoCantidad 4 gives
            ' VariosListadosAmpliados and any other value gives VariosListadosDinamicos.
            Dim btn = CrearItemRibbon(sTab, sGroup, _
                               TitAvisos, IIf(sTab.ToUpper.Contains(TabInicio), VariosListadosInicio, IIf(nAvisoCantidad = 4, VariosListadosAmpliados, VariosListadosDinamicos)).ToString(), _
                               False, False, TipoNodoListas, nAvisoCantidad, 0, VariasFilasAviso, sNull)
            btn.ButtonType = GroupButtonType.DropDown
            btn.KryptonContextMenu = cMnu
            For Each drM In dtNodos.Select(CommandDynamicLists & n.Name & CommandWhere, NodSubNodo)
                Dim m As New Krypton.Toolkit.KryptonContextMenuItem With {
                    .Text = NNString(drM(CarpetaNombre)) & " " & Microsoft.VisualBasic.Right(NNString(drM(CarpetaCodigo)), 3) & "..."
                    }
                m.Tag = TitMNU & NNString(drM(CarpetaCodigo))
                xImagen = NombreImagen(NNString(drM(CarpetaCodigo)), NNString(drM(CarpetaNombre)), NNString(drM(NodOpcion)),
                                                             NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), NNString(drM(NodParametro)))
                m.Image = PoneImagen(xImagen, Tipo_Icono.Chico16)
                CType(m.StateNormal.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
                CType(cMnuItem.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(m)
                AddHandler m.Click, AddressOf MnuClick
            Next
        Else
            ' With zero or one list row, each row becomes its own button.
            For Each drM In dtNodos.Select(CommandDynamicLists & n.Name & CommandWhere, NodSubNodo)
                CrearItemRibbon(sTab, sGroup, _
                    TitMNU & NNString(drM(CarpetaCodigo)), _
                    NNString(drM(CarpetaNombre)), _
                    False, False, _
                    NNString(drM(NodOpcion)), NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), _
                    NNString(drM(NodParametro)), sNull)
            Next
        End If
        ' Tables repeat the title pattern. They use the CommandTables filter and the
        ' TitVariasTablas and VariosListadosMenu labels, and the image comes from the last entry.
        If cantTablas > 1 Then
            Dim cMnu As New Krypton.Toolkit.KryptonContextMenu
            Dim cMnuItem As New Krypton.Toolkit.KryptonContextMenuItems
            CType(cMnu.StateCommon.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
            CType(cMnu.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(cMnuItem)
            Dim btn = CrearItemRibbon(sTab, sGroup, _
                              TitVariasTablas, VariosListadosMenu, False, False, sNull, 0, 0, sNull, sNull)
            btn.ButtonType = GroupButtonType.DropDown
            btn.KryptonContextMenu = cMnu
            For Each drM In dtNodos.Select(CommandTables & n.Name & CommandWhere, NodSubNodo)
                Dim m As New Krypton.Toolkit.KryptonContextMenuItem With {
                     .Text = NNString(drM(CarpetaNombre))
                     }
                m.Tag = TitMNU & NNString(drM(CarpetaCodigo))
                xImagen = NombreImagen(NNString(drM(CarpetaCodigo)), NNString(drM(CarpetaNombre)), NNString(drM(NodOpcion)),
                                                             NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), NNString(drM(NodParametro)))
                m.Image = PoneImagen(xImagen, Tipo_Icono.Chico16)
                CType(m.StateNormal.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
                CType(cMnuItem.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(m)
                AddHandler m.Click, AddressOf MnuClick
            Next
            btn.ImageLarge = PoneImagen(xImagen, Tipo_Icono.Grande32)
            btn.ImageSmall = PoneImagen(xImagen, Tipo_Icono.Chico16)
        Else
            ' With zero or one table row, each row becomes its own button.
            For Each drM In dtNodos.Select(CommandTables & n.Name & CommandWhere, NodSubNodo)
                CrearItemRibbon(sTab, sGroup, _
                    TitMNU & NNString(drM(CarpetaCodigo)), _
                    NNString(drM(CarpetaNombre)), _
                    False, False, _
                    NNString(drM(NodOpcion)), NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), _
                    NNString(drM(NodParametro)), sNull)
            Next
        End If

        ' For accesses, the filter may return NodoALI-prefixed rows, which are skipped in both
        ' branches. This keeps the listed entries in line with cantAccesos, which excludes them
        ' too.
        If cantAccesos > 1 Then
            Dim cMnu As New Krypton.Toolkit.KryptonContextMenu
            Dim cMnuItem As New Krypton.Toolkit.KryptonContextMenuItems
            CType(cMnu.StateCommon.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
            CType(cMnu.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(cMnuItem)
            Dim btn = CrearItemRibbon(sTab, sGroup, _
                              TitVariosAccesos, VariosAccesosMenu, False, False, sNull, 0, 0, sNull, sNull)
            btn.ButtonType = GroupButtonType.DropDown
            btn.KryptonContextMenu = cMnu

            For Each drM In dtNodos.Select(CommandAccess & n.Name & CommandWhere, NodSubNodo)
                ' Prefixed rows already have their own button from the first pass, so adding them
                ' here would duplicate them.
                If Not NNString(drM(NodNombre)).StartsWith(NodoALI) Then
                    Dim m As New Krypton.Toolkit.KryptonContextMenuItem With {
                            .Text = NNString(drM(CarpetaNombre))
                            }
                    m.Tag = TitMNU & NNString(drM(CarpetaCodigo))
                    xImagen = NombreImagen(NNString(drM(CarpetaCodigo)), NNString(drM(CarpetaNombre)), NNString(drM(NodOpcion)),
                                                                 NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), NNString(drM(NodParametro)))
                    m.Image = PoneImagen(xImagen, Tipo_Icono.Chico16)
                    CType(m.StateNormal.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
                    CType(cMnuItem.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(m)
                    AddHandler m.Click, AddressOf MnuClick
                End If
            Next
            ' The image comes from the last non-prefixed access entry added to the menu.
            btn.ImageLarge = PoneImagen(xImagen, Tipo_Icono.Grande32)
            btn.ImageSmall = PoneImagen(xImagen, Tipo_Icono.Chico16)
        Else
            ' With zero or one access row, only non-prefixed rows are created here, again as plain
            ' buttons without a separator.
            For Each drM In dtNodos.Select(CommandAccess & n.Name & CommandWhere, NodSubNodo)
                If Not NNString(drM(NodNombre)).StartsWith(NodoALI) Then
                    CrearItemRibbon(sTab, sGroup, _
                        TitMNU & NNString(drM(CarpetaCodigo)), _
                        NNString(drM(CarpetaNombre)), _
                        False, False, _
                        NNString(drM(NodOpcion)), NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), _
                        NNString(drM(NodParametro)), sNull)
                End If
            Next
        End If

        ' Connections mirror the access handling, using the CommandWorkWith filter and the same
        ' NodoALI exclusion that cantConexiones applied.
        If cantConexiones > 1 Then
            Dim cMnu As New Krypton.Toolkit.KryptonContextMenu
            Dim cMnuItem As New Krypton.Toolkit.KryptonContextMenuItems
            CType(cMnu.StateCommon.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
            CType(cMnu.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(cMnuItem)
            Dim btn = CrearItemRibbon(sTab, sGroup, _
                              TitVariasConexiones, VariasConexionesMenu, False, False, sNull, 0, 0, sNull, sNull)
            btn.ButtonType = GroupButtonType.DropDown
            btn.KryptonContextMenu = cMnu

            For Each drM In dtNodos.Select(CommandWorkWith & n.Name & CommandWhere, NodSubNodo)
                If Not NNString(drM(NodNombre)).StartsWith(NodoALI) Then
                    Dim m As New Krypton.Toolkit.KryptonContextMenuItem With {
                            .Text = NNString(drM(CarpetaNombre))
                            }
                    m.Tag = TitMNU & NNString(drM(CarpetaCodigo))
                    xImagen = NombreImagen(NNString(drM(CarpetaCodigo)), NNString(drM(CarpetaNombre)), NNString(drM(NodOpcion)),
                                                                 NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), NNString(drM(NodParametro)))
                    m.Image = PoneImagen(xImagen, Tipo_Icono.Chico16)
                    CType(m.StateNormal.ItemTextStandard, Krypton.Toolkit.PaletteContent).ShortText.Font = Me.Font
                    CType(cMnuItem.Items, Krypton.Toolkit.TypedRestrictCollection(Of Krypton.Toolkit.KryptonContextMenuItemBase)).Add(m)
                    AddHandler m.Click, AddressOf MnuClick
                End If
            Next
            ' The image comes from the last non-prefixed connection entry added to the menu.
            btn.ImageLarge = PoneImagen(xImagen, Tipo_Icono.Grande32)
            btn.ImageSmall = PoneImagen(xImagen, Tipo_Icono.Chico16)
        Else
            ' With zero or one connection row, non-prefixed rows become plain buttons, while
            ' prefixed ones keep the button made in the first pass.
            For Each drM In dtNodos.Select(CommandWorkWith & n.Name & CommandWhere, NodSubNodo)
                If Not NNString(drM(NodNombre)).StartsWith(NodoALI) Then
                    CrearItemRibbon(sTab, sGroup, _
                        TitMNU & NNString(drM(CarpetaCodigo)), _
                        NNString(drM(CarpetaNombre)), _
                        False, False, _
                        NNString(drM(NodOpcion)), NNInt16(drM(NodClave1)), NNInt16(drM(NodClave2)), _
                        NNString(drM(NodParametro)), sNull)
                End If
            Next
        End If

    End Sub

#End Region

End Class

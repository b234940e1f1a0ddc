Partial Public Class FrmArmadoPickingDet

    ''' <summary>The mode the form is in: building a new picking or reviewing a saved one.</summary>
    Private Estado As String

    ''' <summary>
    ''' Text shown after the picking is saved; the next line holds the text shown when saving fails.
    ''' </summary>
    Private Const GuardoVacio As String = "El picking se grabó correctamente."
    Private Const ErrorAlGrabar As String = "No se pudo grabar el picking."

    ''' <summary>Texts, keys of the background jobs and modes of the form.</summary>
    Private NotInheritable Class ConstantesGenericas
        Public Const CadenaVacia As String = ""
        ''' <summary>
        ''' The two mode texts differ, so an exact string comparison against either one tells a new
        ''' picking from one being reviewed.
        ''' </summary>
        Public Const EstadoNuevo As String = "Nuevo"
        Public Const EstadoConsultando As String = "Consultando"
        ''' <summary>
        ''' Keys for the background jobs. ArmarPicking has the same text as
        ''' ConstantesCampos.ArmarPickingBoton, so either constant yields the string "ArmarPicking".
        ''' </summary>
        Public Const Consultar As String = "Consultar"
        Public Const ArmarPicking As String = "ArmarPicking"
        Public Const ImprimirPkg As String = "ImprimirPkg"
        Public Const DevolverPkg As String = "DevolverPkg"
        ''' <summary>
        ''' Captions of the generate and back buttons.
        ''' </summary>
        Public Const GenerarPkg As String = "Generar picking"
        Public Const DevolverText As String = "Volver"
        Public Const WorkStarted As String = "Consultando..."
        ''' <summary>
        ''' TipoString is the full type name, as GetType(String).FullName gives it, while Fecha is
        ''' the short name "DateTime", as Type.Name gives it, so the two cannot be compared against
        ''' the same Type property.
        ''' </summary>
        Public Const TipoString As String = "System.String"
        Public Const Fecha As String = "DateTime"
        Public Const Formato As String = ""
        ''' <summary>
        ''' Separators for assembling display text, each carrying its own spaces. For example, "A"
        ''' &amp; AbreParentecis &amp; "B" &amp; ParentecisGuion gives "A (B) - ".
        ''' </summary>
        Public Const Barra As String = "/"
        Public Const ComaYEspacio As String = ", "
        Public Const AbreParentecis As String = " ("
        Public Const Dash2 As String = " - "
        ''' <summary>
        ''' The trailing space lets a title follow directly: AltaDe &amp; Titulo gives "Alta de
        ''' Picking".
        ''' </summary>
        Public Const AltaDe As String = "Alta de "
        Public Const Titulo As String = "Picking"
        Public Const TituloEntes As String = "Armado de picking"
        Public Const ArtsAPickar As String = "A pickear"
        Public Const PickingEnCurso As String = "El armador elegido tiene un picking en curso."
        Public Const TuvoInconvenientes As String = "No hay ningún comprobante seleccionado."
        ''' <summary>
        ''' SecNA holds the same text as TuvoInconvenientes.
        ''' </summary>
        Public Const SecNA As String = "No hay ningún comprobante seleccionado."
        Public Const NoHayItemsParaImprimir As String = "No hay items para imprimir."
        Public Const NoSeleccionaEnts As String = "Seleccione los comprobantes del picking."
    End Class

    ''' <summary>Names of the filters, fields, buttons and columns, and their labels.</summary>
    Private NotInheritable Class ConstantesCampos
        ' filters
        Public Const FechaIniNom As String = "DESDE"
        ''' <summary>
        ''' Names of the filter items; DESDE and HASTA hold the two ends of the date range.
        ''' </summary>
        Public Const FechaFinNom As String = "HASTA"
        Public Const CodUsuNom As String = "USUARIO"
        Public Const EstPickNom As String = "CUENTA"
        Public Const TipoFecNom As String = "ESTADO"
        Public Const AgrupConCoinNom As String = "AGRUPAR"
        Public Const CodAreaNom As String = "AREA_"
        Public Const NombreCampo As String = "NOMBRE_"
        ' columns of the documents and of the picking's detail
        Public Const SerieNom As String = "CODIGO"
        Public Const TipoCompNom As String = "TIPCOM"
        Public Const NumIntComprobante As String = "FECHA"
        Public Const CodClieProv As String = "NOMBRE"
        Public Const NumeroSerie As String = "NUMERO"
        Public Const LetraNom As String = "DESCRIPCION"
        Public Const TotArtNom As String = "TOTART"
        Public Const CodPickNom As String = "PICKEADO"
        Public Const CantPickingNom As String = "SELECCION"
        Public Const NumintPickDetNom As String = "NUMINTDET"
        Public Const NumintComp As String = "NUMINTCOMP"
        Public Const Usuario As String = "USUARI_"
        ''' <summary>
        ''' Ends with "= " so a number can be appended to form a condition, for example "NROPIC_ = "
        ''' &amp; 15 gives "NROPIC_ = 15".
        ''' </summary>
        Public Const WhereNroPick As String = "NROPIC_ = "
        ' fields
        Public Const ObservaNom As String = "OBSERV"
        Public Const CodPickingUsuNom As String = "ARMADOR"
        Public Const UnidadesNom As String = "UNIDADES"
        Public Const SeleccionadosNom As String = "SELECCIONADOS"
        Public Const AdevengarPkNom As String = "APICKEAR"
        ' buttons and their groups
        Public Const VerDetCompNom As String = "VerDetalle"
        Public Const ImprPkgNom As String = "ImprimirPicking"
        Public Const ArmarPickingBoton As String = "ArmarPicking"
        Public Const DvlvPkgNom As String = "DevolverPicking"
        Public Const GrabarNom As String = "Grabar"
        Public Const CerrarNom As String = "Cerrar"
        Public Const SalirNom As String = "Salir"
        Public Const GrupoImpresion As String = "Impresion"
        Public Const GrupoCuaPickings As String = "Pickings"
        ' labels and titles
        Public Const VerDetCompText As String = "Ver comprobante"
        Public Const ImprPickNom As String = "Imprimir"
        Public Const DevolverPickNom As String = "Devoluciones"
        Public Const ConfirmarPickNom As String = "Confirmar picking"
        Public Const CerrarText As String = "Cerrar"
        Public Const SalirText As String = "Salir"
        Public Const FechaIniText As String = "Desde"
        Public Const FechaCierreNom As String = "Hasta"
        Public Const RazonSocial As String = "Razón social"
        Public Const CodigoText As String = "Número"
        Public Const Descripcion As String = "Descripción"
        Public Const CodigoCod As String = "Código"
        Public Const ComprobanteText As String = "Comprobante"
        Public Const FechaEmisionNom As String = "Emisión"
        ''' <summary>
        ''' FechaEmisionNom and FechaEmisionText hold the same caption.
        ''' </summary>
        Public Const FechaEmisionText As String = "Emisión"
        Public Const FechaPickingText As String = "Fecha picking"
        Public Const TotArtText As String = "Artículos"
        Public Const CantText As String = "Cantidad"
        Public Const CantFin2 As String = "Pickeado"
        Public Const SeleccionText As String = "Sel."
        Public Const TipoText As String = "Tipo"
        Public Const ObservacionesText As String = "Observaciones"
        Public Const ArmadorNom As String = "Armador"
        Public Const TotalArticulosNom As String = "Total artículos"
        Public Const SeleccionadosNom1 As String = "Seleccionados"
        Public Const TituloPickEnCurso As String = "Picking en curso"
        ''' <summary>
        ''' The trailing space separates the number: "Picking " &amp; 15 gives "Picking 15".
        ''' </summary>
        Public Const TituloPicking1 As String = "Picking "
        ''' <summary>
        ''' Label prefixes ending in ": " so the value follows after a space.
        ''' </summary>
        Public Const Armador As String = "Armador: "
        Public Const Entidad As String = "Empresa: "
        Public Const ParentecisGuion As String = ") - "
        ''' <summary>
        ''' Same text as ParentecisGuion.
        ''' </summary>
        Public Const ParentecisSpaceGuion As String = ") - "
        Public Const DosPuntos As String = ":"
        ''' <summary>
        ''' Spaces on both sides join two parts, as in "A" &amp; Con &amp; "B" giving "A con B".
        ''' </summary>
        Public Const Con As String = " con "
    End Class

    Private NotInheritable Class ConstantesMensajes
        ''' <summary>
        ''' Prefixes ending in ": " for a count or date, for example "Registros: " &amp; 12 gives
        ''' "Registros: 12".
        ''' </summary>
        Public Const ResultadoConsulta As String = "Registros: "
        Public Const TotalRegistros As String = "Total de registros: "
        Public Const Fecha As String = "Fecha: "
        Public Const NoSeEncontroPik As String = "No se encontró el picking."
        Public Const NoSeEncontroUsuario As String = "No se encontró el armador del picking."
        Public Const NoSeEncontroEstado As String = "No se encontró el estado del picking."
    End Class

    ''' <summary>The tables whose buscadores the filters and fields use.</summary>
    Private NotInheritable Class TABLA_PICKING
        ''' <summary>
        ''' Holds the same table name as USUARIOS.NOMBRE_TABLA_REAL_SQL below.
        ''' </summary>
        Public Const NOMBRE_TABLA_REAL_SQL As String = "USUARIOS"
    End Class

    ''' <summary>
    ''' Inside this form the nested name hides the outer USUARIOS type, so the Global qualifier is
    ''' needed to inherit from it; unqualified references to USUARIOS in this form resolve to this
    ''' nested class.
    ''' </summary>
    Private Class USUARIOS
        Inherits Global.USUARIOS
        Public Const NOMBRE_TABLA_REAL_SQL As String = "USUARIOS"
        ''' <summary>
        ''' The Entorno is handed unchanged to the base constructor; the class adds only the
        ''' table-name constant.
        ''' </summary>
        Public Sub New(ENr As Entorno)
            MyBase.New(ENr)
        End Sub
    End Class

    ''' <summary>
    ''' Same pattern as USUARIOS: the nested class hides Global.PICKING_ESTADOS within this form and
    ''' passes the Entorno to its base.
    ''' </summary>
    Private Class PICKING_ESTADOS
        Inherits Global.PICKING_ESTADOS
        Public Const NOMBRE_TABLA_REAL_SQL As String = "PICKING_ESTADOS"
        Public Sub New(ENr As Entorno)
            MyBase.New(ENr)
        End Sub
    End Class

End Class

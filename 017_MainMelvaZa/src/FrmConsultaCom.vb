Imports System.Data.SqlClient
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports Comunes
Imports Comunes.FuncionesComunes
Imports System.IO
Imports Krypton.Toolkit
Imports Serilog
Imports FirebirdSql.Data.FirebirdClient
Imports MelvaZa.Integraciones
Imports System.Net.Http
Imports System.Security.Cryptography.X509Certificates
Imports Newtonsoft.Json
Imports BE_Ws_Afip
Imports System.Drawing.Drawing2D
Imports MelvaZa
Partial Public Class FrmConsultaCom
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' New takes no arguments, so a caller configures the form by assigning these public fields
    ''' after constructing it. Any field it leaves unset keeps its type default, so FiltroCom stays
    ''' Nothing and the numeric flags stay 0.
    ''' </summary>
    Public FiltroCom As String
    Public NumTipo As Int32
    Public FiltroCta As Short = 0
    Public ConsultaHoy As Int32
    Public DiasDesde As Int32
    Public AbrirConsultando As Int32
    Public ComboSaldos As Int32
    Public ComboTablas As Int32
    Public ComboRegistro As Int32
    ''' <summary>
    ''' The explicit 0 is the same as the Int32 default.
    ''' </summary>
    Public NoAplicados As Int32 = 0
    Public ConRentabilidad As Int32
    Public ConTasa As Int32
    Public ConFecVen As Int32
    Public ConCenCos As Int32
    Public ConPorDesc As Int32
    Public Vendedor As Int32
    Public OcultaTotales As Boolean

    Public FiltraSucu As Int32
    Public Exclu_Sucu As String
    Public CtaCte As Int32
    Public ReHacerCruzado As Int32 = 0
    ''' <summary>
    ''' The three CambiaEstado fields are Short rather than Int32 like most of their neighbours, so
    ''' they cannot hold a value outside the Short range of -32768 to 32767.
    ''' </summary>
    Public CambiaEstado1 As Short
	Public CambiaEstado2 As Short
	Public CambiaEstado3 As Short

	''' <summary>
	''' Unlike the other public string fields, Estados starts with a value, so it is not Nothing
	''' even when no caller sets it.
	''' </summary>
	Public Estados As String = "FACTURAS"

    Public ConPaginado As Boolean = True
    Public Registros As Int32 = 1000
    Public VerPreparados As Boolean = False
    ''' <summary>
    ''' These two are Long, so they take values beyond the Int32 range used by most other public
    ''' fields.
    ''' </summary>
    Public ConPedidoFriar As Long = 0
    Public ConPedidoTutto As Long = 0
    Public CambiaEstadoNoConSinControl As Int32 = 0
    Public Desaplica As Int32 = 0

    ''' <summary>
    ''' Declared without New, so IntegTutto is Nothing until code assigns an instance.
    ''' </summary>
    Dim IntegTutto As BEIntegracionesTutto
    Dim textoRespuestaAPI As String = ""

    Private ucALTA As String
    Private ucMODI As String

    ''' <summary>
    ''' Pages are counted from 1. The totals on the next line hold 0 until they are assigned.
    ''' </summary>
    Private PaginaActual As Int32 = 1
    Private tot_registros, tot_paginas As Int32
	''' <summary>
	''' The reference fields from here on, including the helpers, tables, stream, dictionary and
	''' combo boxes, are declared without New and hold Nothing until assigned.
	''' </summary>
	Dim Sis As SylaVel.Sistema
	Dim ComproHelper As BE_Comprobantes.BEComprobantes
	Dim Compro As SylaVel.COMPROBANTES
	Dim Logs As LOGS
	Dim CCon As BE_Comprobantes.BEComproCon
	Dim CNoCon As BE_Comprobantes.BEComproNoCon
	Dim NroCom As BaseForms.NroCompro
	Dim TipCta As TIPOCUENTA
	Dim dtImagenes As DataTable
	Dim img As IMAGENES
	Dim mStream As MemoryStream
	Public foto As Image
	Dim Asi As Int32
	Dim CCte As Int32
	Dim NumEstado As Short
	Dim LogDatosViejos As String
	Dim LogDatosNuevos As String
	Dim VerRentabilidad As Boolean
	Dim ContaPresu As Boolean
	Dim dtComprobantes As DataTable
	Dim DiccionarioFP As System.Collections.Generic.Dictionary(Of String, Object)
	Dim busCom As BaseForms.BuscadorTextBox
	Dim cboSaldos As Krypton.Toolkit.KryptonComboBox
	Dim cboFechas As Krypton.Toolkit.KryptonComboBox
	Dim cboTablas As Krypton.Toolkit.KryptonComboBox
	Dim cboReapre As Krypton.Toolkit.KryptonComboBox
	Dim ajuCom As BE_Comprobantes.BEComproCon
	Dim errAjuLiq As String = ""
	''' <summary>
	''' Both flags start False, the Boolean default, since neither has an initializer.
	''' </summary>
	Dim OkAjuLiq As Boolean
	Dim Procesando As Boolean

    ''' <summary>
    ''' The field initializers above run before this body, so ConPaginado, Registros and
    ''' PaginaActual already hold their defaults when the designer controls are built.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class

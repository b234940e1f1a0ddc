' Windows form that prepares and runs a historical cut of a Firebird database. It connects an
' origin and two destinations (a historical base and a production base), checks that the origin
' holds a complete PARA_CORTEHISTO parameter and its supporting records, can create or repair
' those records, and then calls the cut steps on MH. FP_Consultar builds the three SylaVel.Entorno
' connections and sets the Hay* flags. ActivaBoton combines those flags with a month-end cut date
' to decide which buttons are enabled, and BT_HizoClick runs the steps. ValidarParametroCorteHisto
' gathers every inconsistency before it decides, while CorregirCorteHisto runs the Asegurar*
' methods and then validates again. Progress and log text from MH events goes to text boxes and to
' files under LOCAL_PATH, and each consultation clears those files first.
Imports System.IO
Imports BaseForms
Imports BE_Comprobantes
Imports Comunes
Imports Comunes.FuncionesComunes
Imports TC = BaseForms.TiposDeControl

Public Class FrmCorteHistorico

    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' The caller must set MEnt and SeccionActiva before the form loads. The section combo and the
    ''' default values of the destination fields read MEnt.ArchXML under the section named by
    ''' SeccionActiva.
    ''' </summary>
    Public MEnt As SylaVel.Entorno
    Public SeccionActiva As String
    ''' <summary>
    ''' The three connections are created anew on each FP_Consultar and stay Nothing until the first
    ''' one runs. Every step button and the correction routine work on the instances from the last
    ''' consultation.
    ''' </summary>
    Private EntOrigen As SylaVel.Entorno
    Private EntDestin_His As SylaVel.Entorno
    Private EntDestin_Prod As SylaVel.Entorno
    ''' <summary>
    ''' MH is created once in the constructor and kept for the life of the form, so its event
    ''' subscriptions carry over from one consultation to the next.
    ''' </summary>
    Private MH As SylaVel.MigracionHelper

    Private ReadOnly dsDestin As DataSet
    ''' <summary>
    ''' FP_Consultar and CorregirCorteHisto set these flags, and only ActivaBoton reads them to
    ''' enable the step buttons. HayCorreccionPendiente also shows or hides the correction button.
    ''' </summary>
    Private HayOrigenValido As Boolean = False
    Private HayDestinoHistValido As Boolean = False
    Private HayDestinoProdValido As Boolean = False
    Private HayCorreccionPendiente As Boolean = False


    Sub New()
        MyBase.New()
        InitializeComponent()

        MH = New SylaVel.MigracionHelper

        ' With cross-thread checking off, WinForms does not throw when a control is touched from a
        ' thread other than the one that created it. The output handlers below write straight to
        ' txt, pb and the per-table text boxes.
        CheckForIllegalCrossThreadCalls = False

    End Sub

    ''' <summary>
    ''' Builds the buttons and the input fields. All flags are False when ActivaBoton runs here, so
    ''' every step button starts disabled whatever the date, and the correction button starts
    ''' hidden.
    ''' </summary>
    Private Sub FrmMigrar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        With BT
            .Items.Clear()
            ' ActivaBoton looks up these keys and BT_HizoClick switches on them, so renaming a key
            ' means changing it in all three places.
            .Items.Add("CorteOrigen", "Ejecutar Paso &1", TiposDeControl.AutoDeshabilita, , True, , , , "EP_1")
            .Items.Add("CorteCorrecOrigen", "Ejecutar Paso &2", TiposDeControl.AutoDeshabilita, , True, , , , "EP_2")
            .Items.Add("CorteHisto", "Ejecutar Paso &3", TiposDeControl.AutoDeshabilita, , True, , , , "EP_3")
            .Items.Add("CorteProd", "Ejecutar Paso &4", TiposDeControl.AutoDeshabilita, , True, , , , "EP_4")
            .Items.Add("CorteSaldosAdic", "Ejecutar Paso &5", TiposDeControl.AutoDeshabilita, , True, , , , "EP_5")
            .Items.Add("Configura", "Configurar", TiposDeControl.AutoDeshabilita, , True)
            .Items.Add("Salir", "Sa&lir", TiposDeControl.AutoDeshabilita, , True)
            .ReCrearControles()
        End With

        HayOrigenValido = False
        HayDestinoHistValido = False
        HayDestinoProdValido = False
        ActivaBoton()

        ' FP_Consultar receives these item names as keys of its dictionary, and the
        ' NecesitoComboBox, NecesitoValorPorDefecto and ValidarCampo handlers switch on them. Both
        ' destinations share one server, port, user and password; only the two base names differ.
        With FP
            .Columnas = 4
            .Items.Add("Seccion", "Seccion Origen", TC.ComboBox, 0)
            .Items.Add("FechaCorteOrig", "Fecha de Corte", TC.FechaCorta, 0)
            .Items.Add("Opcion", "Opción", TC.CheckBox, 0)
            .Items.Add("Numero", "Número", TC.Numerico, 0)
            .Items.Add("ServidorProducHis", "Servidor Destino", TC.Texto, 0)
            .Items.Add("PuertoProducHisto", "Puerto", TC.Numerico, 0)
            .Items.Add("UsrProducHisto", "Usuario", TC.Texto, 0)
            .Items.Add("PassProducHisto", "Password", TC.Password, 0)
            .Items.Add("BaseHisto", "Base Histórica", TC.Texto, 0).ColSpan = 3
            .Items.Add("BaseProducHisto", "Base Producción", TC.Texto, 0).ColSpan = 3
            .ReCrearControles()
        End With

    End Sub

    ''' <summary>
    ''' Recomputes the enabled state from the flags and the current cut date. Step 1 needs a valid
    ''' origin and a month-end date; steps 3 to 5 also need both destination connections to have
    ''' opened. Example: the origin is valid but the historical destination failed to connect, so
    ''' only step 1 is enabled.
    ''' </summary>
    Private Sub ActivaBoton()

        Dim esCorte As Boolean = EsFechaCorteFinDeMes()

        With BT
            .Items("CorteOrigen").Control.Enabled = HayOrigenValido And esCorte
            .Items("CorteHisto").Control.Enabled = HayOrigenValido And HayDestinoHistValido And HayDestinoProdValido And esCorte
            .Items("CorteProd").Control.Enabled = HayOrigenValido And HayDestinoHistValido And HayDestinoProdValido And esCorte
            .Items("CorteSaldosAdic").Control.Enabled = HayOrigenValido And HayDestinoHistValido And HayDestinoProdValido And esCorte

            ' The correction button is hidden and disabled unless the last validation left
            ' HayCorreccionPendiente True.
            If .Items("CorteCorrecOrigen") IsNot Nothing AndAlso .Items("CorteCorrecOrigen").Control IsNot Nothing Then
                .Items("CorteCorrecOrigen").Control.Visible = HayCorreccionPendiente
                .Items("CorteCorrecOrigen").Control.Enabled = HayCorreccionPendiente
            End If

        End With

    End Sub

    ''' <summary>
    ''' Fills the section combo from MEnt.ArchXML. Clave is the value FP_Consultar later reads as
    ''' cp("Seccion") to find the origin's connection settings.
    ''' </summary>
    Private Sub FP_NecesitoComboBox(ByVal d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles FP.NecesitoComboBox
        Select Case d.Nombre
            Case "Seccion"
                cbo.Items.Clear()
                cbo.DataSource = Comunes.FuncionesComunes.LeerSeccionesDT(MEnt.ArchXML, "SeccionMigrar_", "SeccionMigrar")
                cbo.DisplayMember = "Descripcion"
                cbo.ValueMember = "Clave"
        End Select
    End Sub

    ''' <summary>
    ''' The destination fields take their defaults from the section in SeccionActiva. The origin's
    ''' own settings are read later, in FP_Consultar, from whatever section is selected in the
    ''' combo.
    ''' </summary>
    Private Sub FP_NecesitoValorPorDefecto(ByVal d As BaseForms.DataItem) Handles FP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case "Seccion"
                d.Valor(True) = SeccionActiva
            Case "FechaCorteOrig"
                Dim hoy As Date = Date.Today
                ' The first day of the current month minus one day is the last day of the previous
                ' month, so the default already passes ErrorFechaCorte. Example: on the 10th of a
                ' month that follows a 30-day month, this gives day 30 of the previous month.
                d.Valor = New DateTime(hoy.Year, hoy.Month, 1).AddDays(-1)

            Case "ServidorProducHis"
                d.Valor = Comunes.FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, "Servidor", "")
            Case "PuertoProducHisto"
                ' "3050" is used only when the section has no Port key.
                d.Valor = Comunes.FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, "Port", "3050")
            Case "UsrProducHisto"
                d.Valor = Comunes.FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, "User", "")
            Case "PassProducHisto"
                ' The fallback goes through EncriptarCadena, so a missing key passes through the
                ' same DesEncriptarCadena call as a stored value.
                d.Valor = Comunes.EncriptadorWS.DesEncriptarCadena(Comunes.FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, "Pass", Comunes.EncriptadorWS.EncriptarCadena("")))
            Case "BaseHisto", "BaseProducHisto"
                ' Both base fields start from the same stored value. ValidarOrigen rejects the run
                ' while any two of the origin, historical and production base names are equal, so
                ' at least one of them must be edited.
                d.Valor = Comunes.FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, "Base", "")
        End Select
    End Sub


    ''' <summary>
    ''' Runs on every edit of the cut date. SetError receives the current date error text, which is
    ''' empty for a valid date, and the buttons are refreshed at once, so a date that is not
    ''' month-end disables the steps immediately.
    ''' </summary>
    Private Sub FP_ValidarCampo(ByVal d As BaseForms.DataItem) Handles FP.ValidarCampo
        If d.Nombre = "FechaCorteOrig" Then
            FP.SetError(d, ErrorFechaCorte())
            ActivaBoton()
        End If
    End Sub

    ''' <summary>
    ''' Main validation pass. The order matters: the date is checked first, the logs are cleared,
    ''' connections open origin first, then historical, then production. ValidarOrigen runs only
    ''' after that, because it compares the three Base names and queries the origin.
    ''' </summary>
    Private Sub FP_Consultar(ByVal cp As Dictionary(Of String, Object)) Handles FP.Consultar
        Try

            ' A wrong date stops here before any connection is attempted. The existing Entorno
            ' instances and the destination flags are left as they were.
            If Not EsFechaCorteFinDeMes() Then

                txt.Text &= ErrorFechaCorte() & vbCrLf
                HayOrigenValido = False
                ActivaBoton()
                Return
            End If

            'limpiar archivos de texto LOG
            Try
                ' All deletes sit in one Try, so an exception on one file skips the files after
                ' it. File.Delete does not throw when a file is simply absent.
                File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & "cortehisto_temp.txt")
                File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & "cortehisto_asientos.txt")
                File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & "cortehisto_detasientos.txt")
                File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & "cortehisto_movcontables.txt")
                File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & "cortehisto_detmovcontables.txt")
                File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & "cortehisto_movnocontables.txt")
                File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & "cortehisto_detmovnocontables.txt")
                File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & "cortehisto_logs.txt")
            Catch ex As Exception
            End Try

            txt.Text = String.Empty
            txt.Text &= "Ejecutando Corte de Historico..." & vbCrLf

            EntOrigen = New SylaVel.Entorno(Comunes.FuncionesComunes.EMotores.Firebird) With {.EntornoUnico = True}

            ' Removing each handler before adding it keeps exactly one subscription per event when
            ' Consultar runs more than once, so each message is shown and written to its file
            ' once. The DETMOVNOCONART event feeds the handler that writes
            ' cortehisto_detmovnocontables.txt.
            RemoveHandler MH.EstructuraOutput, AddressOf EventosOutput
            AddHandler MH.EstructuraOutput, AddressOf EventosOutput
            RemoveHandler MH.EstructuraOutput_ASIENTOS, AddressOf EventosOutput_ASIENTOS
            AddHandler MH.EstructuraOutput_ASIENTOS, AddressOf EventosOutput_ASIENTOS
            RemoveHandler MH.EstructuraOutput_DETASIENTOS, AddressOf EventosOutput_DETASIENTOS
            AddHandler MH.EstructuraOutput_DETASIENTOS, AddressOf EventosOutput_DETASIENTOS
            RemoveHandler MH.EstructuraOutput_MOVCONTABLES, AddressOf EventosOutput_MOVCONTABLES
            AddHandler MH.EstructuraOutput_MOVCONTABLES, AddressOf EventosOutput_MOVCONTABLES
            RemoveHandler MH.EstructuraOutput_DETMOVCONTABLES, AddressOf EventosOutput_DETMOVCONTABLES
            AddHandler MH.EstructuraOutput_DETMOVCONTABLES, AddressOf EventosOutput_DETMOVCONTABLES
            RemoveHandler MH.EstructuraOutput_MOVNOCONTABLES, AddressOf EventosOutput_MOVNOCONTABLES
            AddHandler MH.EstructuraOutput_MOVNOCONTABLES, AddressOf EventosOutput_MOVNOCONTABLES
            RemoveHandler MH.EstructuraOutput_DETMOVNOCONART, AddressOf EventosOutput_DETMOVNOCONTABLES
            AddHandler MH.EstructuraOutput_DETMOVNOCONART, AddressOf EventosOutput_DETMOVNOCONTABLES
            RemoveHandler MH.EstructuraOutput_LOGS, AddressOf EventosOutput_LOGS
            AddHandler MH.EstructuraOutput_LOGS, AddressOf EventosOutput_LOGS


            ' The origin's connection settings come from the section selected in the combo, read
            ' from EntOrigen.ArchXML. The port text falls back to "3050" and is then converted
            ' with NNInt32.
            Dim sOR As String = Comunes.FuncionesComunes.NNString((cp("Seccion")))
            EntOrigen.Server = Comunes.FuncionesComunes.LeerValor(EntOrigen.ArchXML, sOR, "Servidor", "")
            EntOrigen.Base = Comunes.FuncionesComunes.LeerValor(EntOrigen.ArchXML, sOR, "Base", "")
            EntOrigen.User = Comunes.FuncionesComunes.LeerValor(EntOrigen.ArchXML, sOR, "User", "")
            EntOrigen.Pass = Comunes.EncriptadorWS.DesEncriptarCadena(Comunes.FuncionesComunes.LeerValor(EntOrigen.ArchXML, sOR, "Pass", Comunes.EncriptadorWS.EncriptarCadena("")))
            EntOrigen.Port = Comunes.FuncionesComunes.NNInt32(Comunes.FuncionesComunes.LeerValor(EntOrigen.ArchXML, sOR, "Port", "3050"))

            txt.Text &= "Origen: " & vbCrLf

            txt.Text &= vbTab & "Servidor: " & EntOrigen.Server & vbCrLf
            txt.Text &= vbTab & "Base: " & EntOrigen.Base & vbCrLf
            txt.Text &= vbTab & "Usr: " & EntOrigen.User & vbCrLf
            txt.Text &= vbTab & "Port: " & EntOrigen.Port.ToString & vbCrLf

            ' Flags are cleared before connecting, so any exception from here on leaves every step
            ' disabled and no earlier validation survives.
            HayOrigenValido = False
            HayDestinoHistValido = False
            HayDestinoProdValido = False
            HayCorreccionPendiente = False

            ' A failure to connect to the origin jumps straight to the outer Catch, and neither
            ' destination is tried.
            EntOrigen.Conectar()
            txt.Text &= "Conectado OK" & vbCrLf
            Application.DoEvents()

            ' Server, user, password and port come from the form as typed, without decryption.
            ' Only the base field differs from the production destination built below.
            EntDestin_His = New SylaVel.Entorno(Comunes.FuncionesComunes.EMotores.Firebird) With {.EntornoUnico = True,
                                                                                                 .Server = Comunes.FuncionesComunes.NNString((cp("ServidorProducHis"))),
                                                                                                 .Base = Comunes.FuncionesComunes.NNString((cp("BaseHisto"))),
                                                                                                 .User = Comunes.FuncionesComunes.NNString((cp("UsrProducHisto"))),
                                                                                                 .Pass = Comunes.FuncionesComunes.NNString((cp("PassProducHisto"))),
                                                                                                 .Port = Comunes.FuncionesComunes.NNInt32((cp("PuertoProducHisto")))
                                                                                                 }
            txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
            txt.Text &= "Destino Historico:" & vbCrLf
            txt.Text &= vbTab & "Servidor: " & EntDestin_His.Server & vbCrLf
            txt.Text &= vbTab & "Base: " & EntDestin_His.Base & vbCrLf
            txt.Text &= vbTab & "Usr: " & EntDestin_His.User & vbCrLf
            txt.Text &= vbTab & "Port: " & EntDestin_His.Port.ToString & vbCrLf
            Application.DoEvents()

            ' If the historical base cannot be opened, it is created and then probed, but
            ' HayDestinoHistValido stays False either way. Steps 3 to 5 therefore stay disabled
            ' until a later consultation connects successfully.
            Try
                EntDestin_His.Conectar()
                HayDestinoHistValido = True
                txt.Text &= "Conectado OK a Destino Histórico" & vbCrLf
            Catch ex As Exception
                txt.Text &= "ERROR de conexion a Destino Histórico" & vbCrLf

                EntDestin_His.CrearBase()

                If EntDestin_His.Probar(EntDestin_His.Server, EntDestin_His.Base, EntDestin_His.User, EntDestin_His.Pass, EntDestin_His.Port) Then
                    txt.Text &= "Base Histórica creada" & vbCrLf
                Else
                    txt.Text &= "Error al crear base Histórica" & vbCrLf
                End If
            End Try

            EntDestin_Prod = New SylaVel.Entorno(Comunes.FuncionesComunes.EMotores.Firebird) With {.EntornoUnico = True,
                                                                                                 .Server = Comunes.FuncionesComunes.NNString((cp("ServidorProducHis"))),
                                                                                                 .Base = Comunes.FuncionesComunes.NNString((cp("BaseProducHisto"))),
                                                                                                 .User = Comunes.FuncionesComunes.NNString((cp("UsrProducHisto"))),
                                                                                                 .Pass = Comunes.FuncionesComunes.NNString((cp("PassProducHisto"))),
                                                                                                 .Port = Comunes.FuncionesComunes.NNInt32((cp("PuertoProducHisto")))
                                                                                                 }
            txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
            txt.Text &= "Destino Produccion:" & vbCrLf
            txt.Text &= vbTab & "Servidor: " & EntDestin_Prod.Server & vbCrLf
            txt.Text &= vbTab & "Base: " & EntDestin_Prod.Base & vbCrLf
            txt.Text &= vbTab & "Usr: " & EntDestin_Prod.User & vbCrLf
            txt.Text &= vbTab & "Port: " & EntDestin_Prod.Port.ToString & vbCrLf
            Application.DoEvents()

            ' Same pattern as the historical destination: a failed connection triggers CrearBase
            ' and a probe. Only a successful Conectar sets HayDestinoProdValido.
            Try
                EntDestin_Prod.Conectar()
                HayDestinoProdValido = True
                txt.Text &= "Conectado OK a Destino Producción" & vbCrLf
            Catch ex As Exception
                txt.Text &= "ERROR de conexion a Destino Producción" & vbCrLf

                EntDestin_Prod.CrearBase()

                If EntDestin_Prod.Probar(EntDestin_Prod.Server, EntDestin_Prod.Base, EntDestin_Prod.User, EntDestin_Prod.Pass, EntDestin_Prod.Port) Then
                    txt.Text &= "Base de Producción creada" & vbCrLf
                Else
                    txt.Text &= "Error al crear base de Producción" & vbCrLf
                End If
            End Try

            Application.DoEvents()

            ' Because of AndAlso, the date is not checked again when ValidarOrigen fails.
            ' ValidarOrigen may also set HayCorreccionPendiente, which ActivaBoton reads below.
            HayOrigenValido = ValidarOrigen() AndAlso EsFechaCorteFinDeMes()

            If HayOrigenValido Then
                txt.Text &= "La BD Origen tiene un corte válido para la Fecha de Corte: " & vbTab & FechaCorteLeida.ToString("dd/MM/yyyy") & "." & vbCrLf
            End If


        Catch ex As Exception
            ' An unexpected exception is only reported. ActivaBoton still runs afterwards with the
            ' flags as far as they got.
            txt.Text &= "ERROR!!: " & ex.Message & vbCrLf
            Application.DoEvents()
        End Try

        ActivaBoton()
    End Sub


    ''' <summary>
    ''' Returns True only when three conditions hold: the three Base names differ after lowercasing,
    ''' PARA_CORTEHISTO can be read from the origin, and ValidarParametroCorteHisto finds no
    ''' inconsistency. Only the Base names are compared, not the servers. Example: "Ventas",
    ''' "ventas" and "Prod" give two distinct names, so the check fails. The two parameter failures
    ''' set HayCorreccionPendiente so the correction button appears.
    ''' </summary>
    Function ValidarOrigen() As Boolean
        'Chequear que no se repitan los nombres de las bases: origen, destino histórico y destino productivo
        'Deberian ser 3 nombres distintos
        If (New String() {EntOrigen.Base.ToLower, EntDestin_His.Base.ToLower, EntDestin_Prod.Base.ToLower}).Distinct.Count <> 3 Then
            txt.Text &= "El Server de destino histórico no puede ser el mismo que el destino productivo de origen" & vbCrLf
            Return False
        End If

        ' The definition text is written before the checks, so the user sees what each parameter
        ' field should hold next to the values read.
        txt.Text &= DefinicionCorteHisto()

        'Validar Parametro de Corte Histo
        If EntOrigen.PH.Setear("PARA_CORTEHISTO") Then

            ' The raw parameter values are echoed only when the parameter can be read; the numeric
            ' ones are shown through NNInt32.
            txt.Text &= "PH: PARAMETRO CORTE HISTORICO válido" & vbCrLf
            txt.Text &= vbTab & "TEXTO1_=" & EntOrigen.PH.TEXTO1_ & vbCrLf
            txt.Text &= vbTab & "TEXTO2_=" & EntOrigen.PH.TEXTO2_ & vbCrLf
            txt.Text &= vbTab & "MEMO1_=" & EntOrigen.PH.MEMO1_ & vbCrLf
            txt.Text &= vbTab & "MEMO2_=" & EntOrigen.PH.MEMO2_ & vbCrLf
            txt.Text &= vbTab & "NUMER1_=" & Comunes.FuncionesComunes.NNInt32(EntOrigen.PH.NUMER1_) & vbCrLf
            txt.Text &= vbTab & "NUMER2_=" & Comunes.FuncionesComunes.NNInt32(EntOrigen.PH.NUMER2_) & vbCrLf

        Else
            txt.Text &= "PH: PARAMETRO CORTE HISTORICO inválido" & vbCrLf

            txt.Text &= vbTab & "&Crear parámetro inicial" & vbCrLf

            HayCorreccionPendiente = True
            Return False
        End If


        'Validar: Comprobantes, Talonarios, AutoAsiento, Artículo de saldo
        If Not ValidarParametroCorteHisto(EntOrigen) Then
            HayCorreccionPendiente = True
            txt.Text &= "PH: CORTE HISTORICO inválido según los validadores" & vbCrLf
            Return False
        End If

        ' Cleared only when every check passed, so a correction that was pending earlier no longer
        ' keeps the button visible.
        HayCorreccionPendiente = False
        Return True

    End Function


    ''' <summary>
    ''' Help text describing what each PARA_CORTEHISTO field should hold. It is only displayed;
    ''' nothing parses it.
    ''' </summary>
    Private Shared Function DefinicionCorteHisto() As String
        Return "CorteHisto, es la fecha de corte para la migraciòn de la base productiva al servidor historico" & vbCrLf &
               "PH_Texto1_: Codigos de comprobante para el corte historico del lado del Cliente: " &
               "Código(1) para REC/EGR PROV Efectivo;" &
               "Código(1) RemitoCliente;" &
               "Código(1) RECIBO SIMPLE V1 CON MOTOR;" &
               "Código(1) FACTURAS - NOTAS DEBITO y CREDITO" & vbCrLf &
               "PH_Texto2_: Codigos de comprobante para el corte historico del lado del Proveedor: " &
               "Código(1) REC/EGR PROV Efectivo;" &
               "Código(1) RemitoProveedor;" &
               "Código(1) ORDEN DE PAGO SIMPLE V1 CON MOTOR;" &
               "Código(1) FACTURAS - NOTAS DEBITO y CREDITO" & vbCrLf &
               "PH_Memo1_: Código de comprobante para el corte historico de STOCK (Por Ej: Ajuste de Stock" & vbCrLf &
               "PH_Memo2_: Artículo para corte de saldos sin detalle" & vbCrLf &
               "PH_Numer1_: Codigo de Cta.Contable Banco para el Ajuste de corte" & vbCrLf &
               "PH_Numer2_: Codigo de Cta.Contable Banco Inversa para el Ajuste de corte" & vbCrLf
    End Function


    'PH_Texto1_: Codigos de comprobante para el corte historico del lado del Cliente:
    '    Codigo(1) para REC / EGR PROV Efectivo;
    '    Codigo(1) RemitoCliente;
    '    Codigo(1) RECIBO SIMPLE V1 CON MOTOR;
    '    Codigo(1) FACTURAS - NOTAS DEBITO y CREDITO
    'PH_Texto2_: Codigos de comprobante para el corte historico del lado del Proveedor:
    '    Codigo(1) REC / EGR PROV Efectivo;
    '    Codigo(1) RemitoProveedor;
    '    Codigo(1) ORDEN DE PAGO SIMPLE V1 CON MOTOR;
    '    Codigo(1) FACTURAS - NOTAS DEBITO y CREDITO

    'PH_Memo1_: Código de comprobante para el corte historico de STOCK (Por Ej: Ajuste de Stock
    'PH_Memo2_: Artículo para corte de saldos sin detalle
    'PH_Numer1_: Codigo de Cta.Contable Banco para el Ajuste de corte
    'PH_Numer2_: Codigo de Cta.Contable Banco Inversa para el Ajuste de corte


    ' Valida el parámetro completo de corte histórico sobre el entorno recibido.
    ' Devuelve TRUE sólo si TODAS las validaciones pasan (criterio binario).
    ' Muestra los errores detectados por consola.
    Private Function ValidarParametroCorteHisto(ByVal ent As SylaVel.Entorno) As Boolean

        ' Every check adds to errores instead of returning early, so one run reports every
        ' inconsistency. The result is True only when the list stays empty.
        Dim errores As New List(Of String)

        'casos para texto1_
        Dim csEnc() As String = {"REC/EGR CLI",
                                 "REMITO CLI",
                                 "Simple V1 CM",
                                 "FACT+NC+ND CLI"}

        'casos para texto2_
        Dim csPro() As String = {"REC/EGR OP",
                                 "REMITO PRO",
                                 "ORDEN DE PAGO Simple V1 CM",
                                 "FACT+NC+ND PRO"}

        ' CuatroCodigos always returns four entries, padding with empty strings, so the loop below
        ' can index 0 to 3 even when a text holds fewer codes. The Split checks that follow report
        ' a wrong count separately.
        Dim cods1() = CuatroCodigos(ent.PH.TEXTO1_)
        Dim cods2() = CuatroCodigos(ent.PH.TEXTO2_)

        ' Counts the raw comma-separated parts, empty ones included. Example: "A,B,,D" has 4 parts
        ' and passes here, but ValidarComprobanteContable then reports the empty third code as
        ' empty.
        If FuncionesComunes.NNString(ent.PH.TEXTO1_).Split(","c).Length <> 4 Then
            errores.Add("TEXTO1_ debe contener 4 códigos separados por coma: '" & FuncionesComunes.NNString(ent.PH.TEXTO1_) & "'.")
        End If

        If FuncionesComunes.NNString(ent.PH.TEXTO2_).Split(","c).Length <> 4 Then
            errores.Add("TEXTO2_ debe contener 4 códigos separados por coma: '" & FuncionesComunes.NNString(ent.PH.TEXTO2_) & "'.")
        End If

        ' Each position has fixed rules: i=0 is not budget with sign +, i=1 is budget with +, i=2
        ' is not budget with -, and i=3 is budget with -. Customer and supplier codes follow the
        ' same position rules; only the expected TIPO_ differs.
        For i = 0 To 3
            ValidarComprobanteContable(ent, cods1(i), csEnc(i), True, i = 1 OrElse i = 3, i < 2, errores)
            ValidarComprobanteContable(ent, cods2(i), csPro(i), False, i = 1 OrElse i = 3, i < 2, errores)
        Next

        ' For the stock code, ValidarComprobanteGeneracion runs first and may already report it as
        ' missing. The stock flags are checked only when the record exists.
        Dim codStk As String = FuncionesComunes.NNString(ent.PH.MEMO1_).Trim
        If String.IsNullOrEmpty(codStk) Then
            errores.Add("MEMO1_ (CodCorteStock) está vacío")
        Else
            ValidarComprobanteGeneracion(ent, codStk, "Ajuste de Stock", errores)

            Dim cs As New COMPROBANTES(ent)
            cs.CODIGO_ = codStk
            If cs.Validar Then
                If Not cs.AFESTK_ Then errores.Add("Stock: " & codStk & " no está marcado como comprobante de Stock")
                If cs.TIPO_ <> Comunes.FuncionesComunes.ETipo.tcStock Then errores.Add("Stock: " & codStk & " TIPO_ (Mov Stock) debe ser = 3")
            End If
        End If

        ' The balance article only has to exist in ARTICULOS. On success its description is
        ' printed at once, ahead of the final summary.
        Dim codArtSaldo As String = FuncionesComunes.NNString(ent.PH.MEMO2_).Trim
        If String.IsNullOrEmpty(codArtSaldo) Then
            errores.Add("MEMO2_ (CodArtSaldo) está vacío")

        Else
            Dim art As New ARTICULOS(ent)
            art.CODIGO_ = codArtSaldo
            If Not art.Validar Then
                errores.Add("MEMO2_ (CodArtSaldo) de PARAMETRO: " & codArtSaldo & " no existe en ARTICULOS")
            Else
                txt.Text &= "MEMO2_ (CodArtSaldo) de PARAMETRO leída ok! COD_ART: " & art.CODIGO_ & ": " & FuncionesComunes.NNString(art.DESCRI_) & " (artículo de saldo)" & vbCrLf

            End If
        End If

        ' A zero NUMER1_ or NUMER2_ falls back to bank code 2 or 3, the same defaults
        ' AsegurarParametroCorteHisto writes.
        Dim codBcoNormal As Short = CodigoBancoCorte(ent.PH.NUMER1_, 2)
        Dim codBcoInverso As Short = CodigoBancoCorte(ent.PH.NUMER2_, 3)

        ' The normal code must carry sign + and the inverse code sign -, and neither may have
        ' CONTRA_ set.
        ValidarCodBancoCorte(ent, codBcoNormal, "Ajuste de Stock - Haber (Bco)", "+", errores)
        ValidarCodBancoCorte(ent, codBcoInverso, "Ajuste de Stock - Debe (Bco)", "-", errores)

        ' The inconsistencies are printed only here, after all checks, with their count and one
        ' tab-indented line each.
        If errores.Count = 0 Then
            txt.Text &= "Parámetro de Corte Histórico válido!: " & vbCrLf
            Return True
        Else
            txt.Text &= "Parámetro de Corte Histórico inválido!, se detectaron " & errores.Count.ToString & " inconsistencias: " & vbCrLf
            For Each e In errores
                txt.Text &= vbTab & e & vbCrLf
            Next
            Return False
        End If

    End Function

    ''' <summary>
    ''' Splits on commas, trims each part and returns exactly four entries: extra parts are dropped
    ''' and missing ones become empty strings. Example: " A , B " gives {"A","B","",""}, and
    ''' "A,B,C,D,E" gives {"A","B","C","D"}.
    ''' </summary>
    Private Shared Function CuatroCodigos(ByVal valor As String) As String()
        Dim partes() As String = FuncionesComunes.NNString(valor).Split(","c)
        Dim cods() As String = partes.Select(Function(s) s.Trim).ToArray
        Dim cods4(3) As String

        For i = 0 To 3
            cods4(i) = If(i < cods.Length, cods(i), "")
        Next

        Return cods4
    End Function

    ''' <summary>
    ''' Checks one customer or supplier code against the rules for its position. The record must
    ''' exist, TIPO_ must be 1 for customers or 2 for suppliers, AFESAL_ must be set, SIGNO_ must
    ''' match signoPositivo, PRESUP_ must be zero or non-zero as esPresup says, and FORPAG_ must not
    ''' be 1. Numbering, the talonario link and AUTOASIENTO are then checked through the two
    ''' helpers.
    ''' </summary>
    Private Sub ValidarComprobanteContable(ByVal ent As SylaVel.Entorno, ByVal codigo As String, ByVal caso As String, ByVal esCliente As Boolean, ByVal esPresup As Boolean, ByVal signoPositivo As Boolean, ByVal errores As List(Of String))

        ' An empty code or a missing record returns early with a single message, so the numbering
        ' and AUTOASIENTO checks never run for it.
        If String.IsNullOrEmpty(codigo) Then
            errores.Add(caso & " está vacío")
            Return

        End If

        Dim cc As New COMPROBANTES(ent)
        cc.CODIGO_ = codigo

        If Not cc.Validar Then
            errores.Add(caso & ": no existe en COMPROBANTES el código '" & codigo & "'.")
            Return
        End If

        'Tipo de Comprobante: 1=Cliente->Venta - 2=Proveedor->Compra - 3=Deposito->Stock y 4=Materiales->Produccion
        Dim tipoEsperado As Short = If(esCliente, CShort(1), CShort(2))
        If cc.TIPO_ <> tipoEsperado Then
            errores.Add(caso & ": " & codigo & " TIPO_ (Mov Cliente/Proveedor) debe ser de " & If(esCliente, "Ventas", "Compras") & ".")
        End If

        If Not cc.AFESAL_ Then
            errores.Add(caso & ": " & codigo & " AFESAL_ (Afecta a la Cuenta D/H) debe ser = SI")
        End If

        Dim signoEsperado As String = If(signoPositivo, "+", "-")
        ' SIGNO_ is trimmed before the comparison, so a padded "+ " still matches "+".
        If FuncionesComunes.NNString(cc.SIGNO_).Trim <> signoEsperado Then
            errores.Add(caso & ": " & codigo & " SIGNO_ debe ser = " & signoEsperado & " (actual: " & FuncionesComunes.NNString(cc.SIGNO_) & ")")
        End If

        ' Any non-zero PRESUP_ counts as budget. Example: PRESUP_=2 passes at i=1 and fails at
        ' i=0.
        If esPresup Then
            If cc.PRESUP_ = 0 Then errores.Add(caso & ": " & codigo & " PRESUP_ (Esf. Presupuesto) debe ser = 1 - Si (es Presup)")
        Else
            If cc.PRESUP_ <> 0 Then errores.Add(caso & ": " & codigo & " PRESUP_ (Esf. Presupuesto) debe ser = 0 - No (no es Presup)")
        End If
        'FORPAG_, aca solo 2=Cta.Cte 3=S/Efect excluye al 1=Cpra/Vta Contad
        If cc.FORPAG_ = 1 Then errores.Add(caso & ": " & codigo & " FORPAG_ (Forma de Pago) debe ser <> 1 = Compra/Venta Contado")

        ' ValidarComprobanteGeneracion creates its own COMPROBANTES instance and reads the record
        ' again rather than reusing cc.
        ValidarComprobanteGeneracion(ent, codigo, caso, errores)

        ValidarAutoAsientoNeutro99(ent, codigo, caso, esCliente, errores)


    End Sub

    ''' <summary>
    ''' Checks how the code's documents are numbered: TIPNUM_ 2, LETRA_ X, none of CtaCte, Caja or
    ''' CuotaComanda switched on in COMPOR_, a COMPROXTAL link to a talonario with BOCA_ 1 and
    ''' letter X, and a TAL_ generator for that talonario. The first failing link check returns, so
    ''' the checks after it are skipped.
    ''' </summary>
    Private Sub ValidarComprobanteGeneracion(ByVal ent As SylaVel.Entorno, ByVal codigo As String, ByVal caso As String, ByVal errores As List(Of String))
        Dim comprobante As String = codigo

        Dim c As New COMPROBANTES(ent)
        c.CODIGO_ = comprobante

        If Not c.Validar Then
            ' A missing code is reported only if no earlier message already quotes it. This avoids
            ' a second copy when the same code was already reported, for example when MEMO1_
            ' repeats a code from TEXTO1_ or TEXTO2_.
            If Not errores.Any(Function(x) x.Contains("'" & comprobante & "'")) Then
                errores.Add(caso & ": no existe en COMPROBANTES el código '" & comprobante & "'.")
                Return
            End If

        Else
            If c.TIPNUM_ <> 2 Then errores.Add(caso & ": " & comprobante & " TIPNUM_ (T.Numeracion) debe ser = 2 - Propia")
            If FuncionesComunes.NNString(c.LETRA_).Trim.ToUpper <> "X" Then errores.Add(caso & ": " & comprobante & " LETRA_ (Letra) debe ser = X (actual: " & FuncionesComunes.NNString(c.LETRA_) & ")")

            If TieneComporSi(c.COMPOR_, "CtaCte") Then errores.Add(caso & ": " & comprobante & " COMPOR_ (Comportamientos) no debe incluir 'CtaCte=Si'")
            If TieneComporSi(c.COMPOR_, "Caja") Then errores.Add(caso & ": " & comprobante & " COMPOR_ (Comportamientos) no debe incluir 'Caja=Si'")
            If TieneComporSi(c.COMPOR_, "CuotaComanda") Then errores.Add(caso & ": " & comprobante & " COMPOR_ (Comportamientos) no debe incluir 'CuotaComanda=Si'")

            ' Validar talonario "Boca 1" asociado al comprobante
            Dim dtTalonarios As DataTable = ent.Query("SELECT t.NUMERO_, t.BOCA_, x.LETRA_ FROM COMPROXTAL x" &
                                                      " INNER JOIN TALONARIOS t ON t.NUMERO_ = x.TALONA_" &
                                                      " WHERE x.COMPRO_ = @PARAM", New Dictionary(Of String, Object) From {{"@PARAM", comprobante}})

            ' Having no link rows at all gives one message; having links but none with BOCA_ 1 and
            ' letter X gives another, so the two situations can be told apart.
            If dtTalonarios Is Nothing OrElse dtTalonarios.Rows.Count = 0 Then
                errores.Add(caso & ": " & comprobante & " no tiene talonarios asociados en COMPROXTAL")
                Return
            End If

            If Not dtTalonarios.AsEnumerable().Any(Function(r) FuncionesComunes.NNInt16(r("BOCA_")) = 1 AndAlso
                                                                FuncionesComunes.NNString(r("LETRA_")).Trim.ToUpper = "X") Then
                errores.Add(caso & ": " & comprobante & " no tiene talonario Boca=1 con LETRA_='X' en COMPROXTAL")
                Return
            End If

            ' Takes the first qualifying link in the order the query returns it. When several
            ' talonarios qualify, only that one's generator is checked. Example: talonario 5 must
            ' have generator TAL_5.
            Dim nroTal As Short = FuncionesComunes.NNInt16(dtTalonarios.AsEnumerable().First(Function(r) FuncionesComunes.NNInt16(r("BOCA_")) = 1 AndAlso
                                                                                                        FuncionesComunes.NNString(r("LETRA_")).Trim.ToUpper = "X")("NUMERO_"))

            If Not ent.DB.ExisteGenerador("TAL_" & nroTal.ToString) Then
                errores.Add(caso & ": " & comprobante & " no tiene el generador de numeración TAL_" & nroTal.ToString & " del talonario Boca=1")
            End If

        End If


    End Sub

    ''' <summary>
    ''' The code's AUTOASIENTO rows must form a neutral entry. There must be at least one row, all
    ''' with ORDEN_ 99, none with CODIMP_ 9, 10, 11 or 26, and within one UNINEG_ a DEBE row and a
    ''' HABER row on the same imputable account. AsegurarAutoAsientoNeutro99 inserts exactly such a
    ''' pair.
    ''' </summary>
    Private Sub ValidarAutoAsientoNeutro99(ByVal ent As SylaVel.Entorno, ByVal codigo As String, ByVal caso As String, ByVal esCliente As Boolean, ByVal errores As List(Of String))

        Dim dt As DataTable = ent.Query("SELECT aa.RECORD_, aa.UNINEG_, aa.COMPRO_, aa.CODIMP_, aa.TIPO_, aa.CUENTA_, aa.ORDEN_, aa.CENCOS_, aa.DEFECT_ FROM AUTOASIENTO aa WHERE COMPRO_=@PARAM", New Dictionary(Of String, Object) From {{"@PARAM", codigo}})

        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            errores.Add(caso & ": " & codigo & " no tiene filas en AUTOASIENTO")
            Return

        End If

        'Que no haya filas orden <>99
        If dt.AsEnumerable().Any(Function(r) FuncionesComunes.NNInt16(r("ORDEN_")) <> 99) Then
            errores.Add(caso & ": " & codigo & " NO debe tener filas en AUTOASIENTO con ORDEN_ diferente de 99")
        End If

        ' Que no tenga lineas con CODIMP_ 9,10,11 o 26
        Dim codImpProhibidos() As Short = {9, 10, 11, 26}
        Dim circuito As String = If(esCliente, "Ventas", "Compras")
        Dim tipoBien As String = If(esCliente, "Debe (-)", "Haber (+)")

        If dt.AsEnumerable().Any(Function(r) codImpProhibidos.Contains(FuncionesComunes.NNInt16(r("CODIMP_")))) Then
            errores.Add(caso & ": " & codigo & " no puede tener CODIMP_ 9, 10, 11 o 26 en " & circuito & " (use " & tipoBien & " en AUTOASIENTO)")

        End If

        ' Customers need CODIMP_ 4 on DEBE and 6 on HABER; suppliers need 1 on DEBE and 3 on
        ' HABER. These are the same pairs AsegurarAutoAsientoNeutro99 inserts.
        Dim codimpCte As Short = If(esCliente, CShort(4), CShort(1))  '4/6 para clientes y 1/3 para proveedores
        Dim codimpInv As Short = If(esCliente, CShort(6), CShort(3))  '4=Cliente; 6=Cliente Invierte; 1=Proveedor, 3=Proveedor Invierte

        'Confirmar que en la misma unidad de negocio haya una fila DEBE y otra HABER con la misma cuenta imputable

        Dim tieneClienteOk As Boolean = False

        ' Within each unit, only the first matching DEBE row and the first matching HABER row are
        ' compared. Example (customer): unit 1 has CODIMP_ 4 DEBE and CODIMP_ 6 HABER, both on
        ' 110101000001, so it passes. If the HABER row sits in unit 2 instead, no unit has both
        ' rows and the check fails.
        For Each grupo In dt.AsEnumerable().GroupBy(Function(r) FuncionesComunes.NNInt16(r("UNINEG_")))
            Dim filasCte = grupo.Where(Function(r) FuncionesComunes.NNInt16(r("CODIMP_")) = codimpCte AndAlso
                                                   FuncionesComunes.NNString(r("TIPO_")).ToUpper = "DEBE").ToList()

            Dim filasInv = grupo.Where(Function(r) FuncionesComunes.NNInt16(r("CODIMP_")) = codimpInv AndAlso
                                                   FuncionesComunes.NNString(r("TIPO_")).ToUpper = "HABER").ToList()

            If filasCte.Count <> 0 AndAlso filasInv.Count <> 0 Then
                Dim cuentaCte As String = FuncionesComunes.NNString(filasCte(0)("CUENTA_")).Trim
                Dim cuentaInv As String = FuncionesComunes.NNString(filasInv(0)("CUENTA_")).Trim

                If CuentaImputable(cuentaCte) AndAlso cuentaCte = cuentaInv Then
                    tieneClienteOk = True
                    Exit For
                End If
            End If
        Next

        If Not tieneClienteOk Then
            errores.Add(caso & ": " & codigo & " AUTOASIENTO de " & circuito & " no tiene en la misma unidad de negocio una fila DEBE y otra HABER (" & tipoBien & ") con la misma cuenta imputable que defina el corte")
        End If


    End Sub

    ''' <summary>
    ''' An account counts as imputable here when it is exactly 12 characters long and does not end
    ''' in "0". Example: "110101000001" qualifies, while "110101000000" and "1101" do not.
    ''' </summary>
    Private Shared Function CuentaImputable(ByVal cuenta As String) As Boolean
        Return Not String.IsNullOrEmpty(cuenta) AndAlso cuenta.Length = 12 AndAlso Not cuenta.EndsWith("0")
    End Function


    ''' <summary>
    ''' Dice si el paso terminó OK leyendo el texto de salida (empieza con "OK! ").
    ''' </summary>
    Private Shared Function CortePasoOk(resultado As String) As Boolean
        ' The comparison is ordinal, so the marker must be uppercase and followed by a space. "OK!
        ' hecho" passes; "Ok! hecho" and a bare "OK!" do not.
        Return Not String.IsNullOrEmpty(resultado) AndAlso resultado.StartsWith("OK! ", StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' Returns DateTime.MinValue when FP or the date item is unavailable or reading it throws;
    ''' ErrorFechaCorte turns that value into the invalid-date message through its year check. The
    ''' time part is dropped so that the equality with the month's last day works.
    ''' </summary>
    Private Function FechaCorteLeida() As DateTime
        Try
            If FP Is Nothing OrElse FP.Items Is Nothing OrElse FP.Items("FechaCorteOrig") Is Nothing Then
                Return DateTime.MinValue
            End If

            Return FP.Items("FechaCorteOrig").ValDateTime.Date
        Catch
            Return DateTime.MinValue
        End Try
    End Function

    Private Function EsFechaCorteFinDeMes() As Boolean
        Return String.IsNullOrEmpty(ErrorFechaCorte())
    End Function

    Private Function ErrorFechaCorte() As String
        Dim fc As DateTime = FechaCorteLeida()
        ' Any year before 1990, including the DateTime.MinValue returned by FechaCorteLeida, is
        ' treated as no date entered.
        If fc.Year < 1990 Then Return "Debe ingresar una Fecha de Corte válida."

        Dim ultimoDiaFc As New DateTime(fc.Year, fc.Month, DateTime.DaysInMonth(fc.Year, fc.Month))
        If fc = ultimoDiaFc Then Return ""

        ' Day 1 gets its own message and suggests the previous day, which is the last day of the
        ' previous month. Any other day suggests the last day of the same month. Example: day 15
        ' of a 31-day month suggests day 31.
        Dim fechaSugerida As DateTime = If(fc.Day = 1, fc.AddDays(-1), ultimoDiaFc)

        If fc.Day = 1 Then
            Return "debe ingresar fin de mes para una nueva contabilidad. Ej: " & fc.ToString("dd/MM/yyyy") & " vs " & fechaSugerida.ToString("dd/MM/yyyy") & "."
        Else
            Return "debe ingresar fin de mes para migración de base. Ej: " & fc.ToString("dd/MM/yyyy") & " vs " & fechaSugerida.ToString("dd/MM/yyyy") & "."
        End If
    End Function

    ''' <summary>
    ''' Converts the decimal parameter to Short with NNInt16 and uses the default when the result is
    ''' 0; non-zero values are kept as given.
    ''' </summary>
    Private Shared Function CodigoBancoCorte(ByVal valor As Decimal, ByVal defaultNro As Short) As Short
        Dim cod As Short = NNInt16(valor)
        If cod = 0 Then Return defaultNro
        Return cod
    End Function

    ''' <summary>
    ''' For an existing code, adds up to two messages (wrong sign, CONTRA_ set). For a missing code,
    ''' adds one message and returns.
    ''' </summary>
    Private Shared Sub ValidarCodBancoCorte(ByVal ent As SylaVel.Entorno, ByVal numero As Short, ByVal caso As String, ByVal signoEsperado As String, ByVal errores As List(Of String))
        Dim cb As New CODBANCOS(ent)
        cb.NUMERO_ = numero
        If Not cb.Validar Then
            errores.Add(caso & ": no existe el código de banco " & numero.ToString & ".")
            Return
        End If

        Dim signoReal As String = FuncionesComunes.NNString(cb.SIGNO_).Trim
        If signoReal <> signoEsperado Then
            errores.Add(caso & ": " & numero.ToString & " " & FuncionesComunes.NNString(cb.NOMBRE_) & " tiene SIGNO_='" & signoReal & "', se espera '" & signoEsperado & "'.")
        End If

        If cb.CONTRA_ Then
            errores.Add(caso & ": " & numero.ToString & " " & FuncionesComunes.NNString(cb.NOMBRE_) & " tiene CONTRA_='S', debe ser NO")
        End If
    End Sub

    ''' <summary>
    ''' Guards the start of every step button. On a bad date it marks the field, logs and shows the
    ''' message, refreshes the buttons and returns False so the step does not run.
    ''' </summary>
    Private Function ValidarFechaCorte() As Boolean
        Dim error_msg As String = ErrorFechaCorte()
        If error_msg = "" Then Return True

        If FP.Items("FechaCorteOrig") IsNot Nothing Then
            FP.SetError(FP.Items("FechaCorteOrig"), error_msg)
        End If

        txt.Text &= error_msg & vbCrLf
        MessageBox.Show(error_msg, "Validar Fecha de Corte", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ActivaBoton()
        Return False
    End Function

    ''' <summary>
    ''' Repairs the origin after a failed validation and then validates again. The parameter is
    ''' ensured first and re-read, because the comprobante, stock and article codes handled next
    ''' come from the parameter as just written. Each action goes into hechos, which is printed
    ''' before the new validation.
    ''' </summary>
    Private Sub CorregirCorteHisto()

        If EntOrigen Is Nothing Then
            txt.Text &= "CorregirCorteHisto: EntOrigen es nulo, debe existir el origen para crear los items que fallaron: " & vbCrLf
            Return

        End If

        ' Nothing is written unless the user answers Yes.
        If MessageBox.Show("Se van crear los items necesarios en la base ORIGEN para corregir el corte histórico." & vbCrLf &
                           "(Compro, ComproXtal, Talonario, Generador Num Tal, Autoasiento, Articulo de Saldo y Parametro" & vbCrLf &
                           "Cliente/Proveedor con Efectivo se negativizan, Cliente/Proveedor 99 se crean, etc)" & vbCrLf &
                           "Dependiendo de la gravedad del error se usa Fletran" & vbCrLf &
                           "¿Está seguro de ejecutar las funciones de corrección de los items?", "Corregir Corte Histórico",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            Try

                Dim hechos As New List(Of String)
                AsegurarParametroCorteHisto(EntOrigen, hechos)

                ' Reset followed by Setear reads PARA_CORTEHISTO again after
                ' AsegurarParametroCorteHisto may have created or changed it. If it still cannot
                ' be read, the Throw ends the correction in the Catch below.
                EntOrigen.PH.Reset()
                If Not EntOrigen.PH.Setear("PARA_CORTEHISTO") Then
                    Throw New Exception("No se pudo leer PARA_CORTEHISTO luego de asegurarlo.")
                End If

                Dim csEnc() = CuatroCodigos(EntOrigen.PH.TEXTO1_)
                Dim csPro() = CuatroCodigos(EntOrigen.PH.TEXTO2_)

                ' These labels become DESCRI_, TITULO_, CAPTIO_ and LABEL_ of any comprobante
                ' created. They differ from the labels ValidarParametroCorteHisto uses in its
                ' messages.
                Dim csEncCasos() As String = {"REC/EGR EFECTIVO CLI CORTE",
                                              "REMITO CLIENTE CORTE",
                                              "RECIBO SIMPLE V1 CORTE",
                                              "FACT/NC/ND CLIENTE CORTE"}

                Dim csProCasos() As String = {"REC/EGR EFECTIVO PROV CORTE",
                                              "REMITO PROVEEDOR CORTE",
                                              "ORDEN PAGO SIMPLE V1 CORTE",
                                              "FACT/NC/ND PROVEEDOR CORTE"}

                ' Uses the same position rules as the validation loop, so a created or corrected
                ' record matches what ValidarComprobanteContable checks.
                For i = 0 To 3
                    AsegurarComprobanteContable(EntOrigen, csEnc(i), csEncCasos(i), True, i = 1 OrElse i = 3, i < 2, hechos)
                    AsegurarComprobanteContable(EntOrigen, csPro(i), csProCasos(i), False, i = 1 OrElse i = 3, i < 2, hechos)
                Next

                Dim codStk As String = FuncionesComunes.NNString(EntOrigen.PH.MEMO1_).Trim
                AsegurarComprobanteStock(EntOrigen, codStk, hechos)

                AsegurarArticuloSaldo(EntOrigen, FuncionesComunes.NNString(EntOrigen.PH.MEMO2_).Trim, hechos)

                txt.Text &= "ACCIONES EJECUTADAS:" & vbCrLf
                For Each h In hechos
                    txt.Text &= vbTab & h & vbCrLf
                Next


                ' The bank codes NUMER1_ and NUMER2_ are not repaired in this routine. The
                ' validation below still checks them, so an invalid bank code keeps the correction
                ' pending.
                txt.Text &= "Se leerá nuevamente el PH y se validarán todos los items:" & vbCrLf
                ' Only the parameter validation decides HayOrigenValido here; the base-name
                ' comparison in ValidarOrigen and the connection flags are not re-run.
                HayOrigenValido = ValidarParametroCorteHisto(EntOrigen)

                HayCorreccionPendiente = Not HayOrigenValido
                If HayOrigenValido Then
                    txt.Text &= "PARAMETRO CORTE HISTORICO en base ORIGEN validado como correcto, ahora puede Migrar!" & vbCrLf
                Else
                    txt.Text &= "PARAMETRO CORTE HISTORICO aún sigue dando errores, no habilito settings de Migración a producción." & vbCrLf
                End If
                ActivaBoton()


            Catch ex As Exception
                txt.Text &= "ERROR en corrección el corte historico: " & ex.Message & vbCrLf
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates PARA_CORTEHISTO when it cannot be read; otherwise fills only its blank parts and
    ''' writes back if anything changed. Blank customer or supplier positions get HC1..HC4 or
    ''' HP1..HP4, blank memos get "084" and "1AJU00090001", and zero bank numbers get 2 and 3.
    ''' Example: TEXTO1_ "A01,,A03" becomes "A01,HC2,A03,HC4".
    ''' </summary>
    Private Sub AsegurarParametroCorteHisto(ByVal ent As SylaVel.Entorno, ByVal hechos As List(Of String))

        Dim pDef As New PARAMETROS(ent)
        pDef.CODIGO_ = "PARA_CORTEHISTO"

        Dim existeParametro As Boolean = False

        ' EMPRES_ is taken from the parameter just read, so Validar looks up the existing record
        ' under the same company. When the parameter is absent, the company comes from
        ' ent.Empresa, or 1 when that number is 0.
        If ent.PH.Setear("PARA_CORTEHISTO") Then
            pDef.EMPRES_ = ent.PH.EMPRES_
            existeParametro = pDef.Validar
        End If

        If Not existeParametro Then
            pDef.EMPRES_ = If(ent.Empresa.NUMERO_ = 0, CShort(1), ent.Empresa.NUMERO_)
        End If

        Dim csEncDef() As String = {"HC1", "HC2", "HC3", "HC4"}
        Dim csProDef() As String = {"HP1", "HP2", "HP3", "HP4"}

        Dim cods1() As String = CuatroCodigos(If(existeParametro, pDef.TEXTO1_, ""))
        Dim cods2() As String = CuatroCodigos(If(existeParametro, pDef.TEXTO2_, ""))

        For i = 0 To 3
            If String.IsNullOrEmpty(cods1(i)) Then cods1(i) = csEncDef(i)
            If String.IsNullOrEmpty(cods2(i)) Then cods2(i) = csProDef(i)
        Next

        Dim sTxt1 As String = String.Join(",", cods1)
        Dim sTxt2 As String = String.Join(",", cods2)

        ' Existing memo values are kept, trimmed; only blank or whitespace-only ones are replaced
        ' by the defaults.
        Dim sMemo1 As String = If(String.IsNullOrWhiteSpace(If(existeParametro, pDef.MEMO1_, "")), "084", FuncionesComunes.NNString(pDef.MEMO1_).Trim)
        Dim sMemo2 As String = If(String.IsNullOrWhiteSpace(If(existeParametro, pDef.MEMO2_, "")), "1AJU00090001", FuncionesComunes.NNString(pDef.MEMO2_).Trim)

        Dim nBcoNormal As Decimal = If(existeParametro AndAlso pDef.NUMER1_ <> 0D, pDef.NUMER1_, CDec(2))
        Dim nBcoInverso As Decimal = If(existeParametro AndAlso pDef.NUMER2_ <> 0D, pDef.NUMER2_, CDec(3))

        If Not existeParametro Then
            pDef.DESCRI_ = "CorteHisto, es la fecha de corte entre dos bases de datos"
            pDef.TEXTO1_ = sTxt1
            pDef.TEXTO2_ = sTxt2
            pDef.MEMO1_ = sMemo1
            pDef.MEMO2_ = sMemo2
            pDef.NUMER1_ = nBcoNormal
            pDef.NUMER2_ = nBcoInverso

            Dim msgErrAgg As String = String.Empty
            If pDef.Agregar(True, msgErrAgg) Then
                hechos.Add("Se creó parámetro PARA_CORTEHISTO (TEXTO1_ / TEXTO2_ / MEMO1_ / MEMO2_ = " & sTxt1 & " / " & sTxt2 & " / " & sMemo1 & " / " & sMemo2 & "; NUMER1_,NUMER2_=" & Convert.ToInt32(nBcoNormal) & "," & Convert.ToInt32(nBcoInverso) & ").")
            Else
                Throw New Exception("No se pudo crear PARA_CORTEHISTO: " & msgErrAgg)
            End If

        Else
            ' Modificar runs only when at least one normalized value differs from the stored one.
            ' Memos are compared trimmed, so a value that differs only by surrounding spaces is
            ' not rewritten.
            If sTxt1 <> FuncionesComunes.NNString(pDef.TEXTO1_) OrElse
               sTxt2 <> FuncionesComunes.NNString(pDef.TEXTO2_) OrElse
               sMemo1 <> FuncionesComunes.NNString(pDef.MEMO1_).Trim OrElse
               sMemo2 <> FuncionesComunes.NNString(pDef.MEMO2_).Trim OrElse
               nBcoNormal <> pDef.NUMER1_ OrElse
               nBcoInverso <> pDef.NUMER2_ Then

                pDef.TEXTO1_ = sTxt1
                pDef.TEXTO2_ = sTxt2
                pDef.MEMO1_ = sMemo1
                pDef.MEMO2_ = sMemo2
                pDef.NUMER1_ = nBcoNormal
                pDef.NUMER2_ = nBcoInverso
                pDef.Modificar()
                hechos.Add("Se completó PARA_CORTEHISTO: TEXTO1_ / TEXTO2_ / MEMO1_ / MEMO2_ = " & sTxt1 & " / " & sTxt2 & " / " & sMemo1 & " / " & sMemo2 & "; NUMER1_,NUMER2_=" & Convert.ToInt32(nBcoNormal) & "," & Convert.ToInt32(nBcoInverso) & ".")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes one customer or supplier code satisfy ValidarComprobanteContable. A missing record is
    ''' created from a same-type template; an existing one has only its failing fields corrected.
    ''' The talonario link and the neutral AUTOASIENTO are then ensured. An empty code is skipped
    ''' without a message.
    ''' </summary>
    Private Sub AsegurarComprobanteContable(ByVal ent As SylaVel.Entorno, ByVal codigo As String, ByVal caso As String,
                                            ByVal esCliente As Boolean, ByVal esPresup As Boolean, ByVal signoPositivo As Boolean,
                                            ByVal hechos As List(Of String))

        If String.IsNullOrEmpty(codigo) Then Return

        Dim tipoEsperado As Short = If(esCliente, CShort(1), CShort(2))
        Dim c As New COMPROBANTES(ent)
        c.CODIGO_ = codigo
        Dim msgErrCmp As String = String.Empty

        If Not c.Validar Then
            ' When no template exists, the new record starts from a fresh COMPROBANTES, and only
            ' the fields set below are filled.
            Dim plantilla As COMPROBANTES = PlantillaComprobante(ent, tipoEsperado)
            If plantilla IsNot Nothing Then
                c = New COMPROBANTES(ent)
                CopiarComprobante(plantilla, c)
            End If
            c.CODIGO_ = codigo
            c.DESCRI_ = Strings.Left(caso, 40)
            c.TIPO_ = tipoEsperado
            c.AFESAL_ = True
            c.SIGNO_ = If(signoPositivo, "+", "-")
            c.AFESTK_ = False
            c.SIGSTK_ = "+"
            c.LIBIVA_ = 3
            c.TIPCUE_ = If(esCliente, CShort(1), CShort(2))
            c.DETALL_ = 1
            c.APLICA_ = 2
            c.FORPAG_ = 2
            c.TIPNUM_ = 2
            c.LETRA_ = "X"
            c.PRESUP_ = If(esPresup, CShort(1), CShort(0))
            c.ETIQUE_ = Strings.Left(codigo, 3)
            c.TITULO_ = Strings.Left(caso, 40)
            c.CAPTIO_ = Strings.Left(caso, 40)
            c.LABEL_ = Strings.Left(caso, 40)

            ' A failed insert returns here, so no talonario or AUTOASIENTO work is attempted for a
            ' record that does not exist.
            If c.Agregar(True, msgErrCmp) Then
                hechos.Add("Se creó COMPROBANTE (" & codigo & ": " & caso & ").")
            Else
                hechos.Add("Falló crear COMPROBANTE " & codigo & ". Detalle: " & msgErrCmp)
                Return
            End If
        Else
            Dim cambios As Boolean = False

            If FuncionesComunes.NNString(c.LETRA_).Trim.ToUpper <> "X" Then
                c.LETRA_ = "X"
                cambios = True
            End If
            ' Tests whether PRESUP_ already agrees with esPresup. Any non-zero value counts as
            ' budget, so an existing PRESUP_ of 2 is left alone when esPresup is True.
            If Not If(esPresup, c.PRESUP_ <> 0, c.PRESUP_ = 0) Then
                c.PRESUP_ = If(esPresup, CShort(1), CShort(0))
                cambios = True
            End If
            If Not c.AFESAL_ Then
                c.AFESAL_ = True
                cambios = True
            End If

            Dim signoEsperado As String = If(signoPositivo, "+", "-")
            If FuncionesComunes.NNString(c.SIGNO_).Trim <> signoEsperado Then
                c.SIGNO_ = signoEsperado
                cambios = True
            End If

            If c.TIPO_ <> tipoEsperado Then
                c.TIPO_ = tipoEsperado
                cambios = True
            End If
            If c.FORPAG_ = 1 Then
                c.FORPAG_ = 2
                cambios = True
            End If
            If c.TIPNUM_ <> 2 Then
                c.TIPNUM_ = 2
                cambios = True
            End If

            Dim comporSin As String = QuitarComporCorte(FuncionesComunes.NNString(c.COMPOR_))
            If comporSin <> FuncionesComunes.NNString(c.COMPOR_) Then
                c.COMPOR_ = comporSin
                cambios = True
            End If

            ' The colon puts both statements under the If, so the message is added only when
            ' Modificar runs.
            If cambios Then c.Modificar() : hechos.Add("Se actualizó COMPROBANTE " & codigo & " para el corte histórico.")
        End If

        ' Runs for new and existing records alike, so a record that needed no field change still
        ' gets its talonario link checked.
        AsegurarTalonarioBoca1(ent, codigo, hechos)

        ' ValidarAutoAsientoNeutro99 runs into a throwaway list only to decide whether to rebuild.
        ' Any message in that list makes AsegurarAutoAsientoNeutro99 replace every AUTOASIENTO row
        ' of the code.
        Dim hechosAA As New List(Of String)
        ValidarAutoAsientoNeutro99(ent, codigo, caso, esCliente, hechosAA)
        If hechosAA.Count > 0 Then
            AsegurarAutoAsientoNeutro99(ent, codigo, esCliente, hechos)
        End If

    End Sub

    ''' <summary>
    ''' Applies the same approach to the stock code from MEMO1_. A missing record is created from a
    ''' TIPO_ 3 template with the stock flags set; an existing one has LETRA_, AFESTK_, TIPO_,
    ''' TIPNUM_ and COMPOR_ corrected. No AUTOASIENTO is built for it, only the talonario link.
    ''' </summary>
    Private Sub AsegurarComprobanteStock(ByVal ent As SylaVel.Entorno,
                                         ByVal codigo As String, ByVal hechos As List(Of String))
        If String.IsNullOrEmpty(codigo) Then Return


        Dim c As New COMPROBANTES(ent)
        c.CODIGO_ = codigo
        Dim msgErrCmp2 As String = String.Empty

        If Not c.Validar Then
            Dim plantillaStk As COMPROBANTES = PlantillaComprobante(ent, CShort(3))
            If plantillaStk IsNot Nothing Then
                c = New COMPROBANTES(ent)
                CopiarComprobante(plantillaStk, c)
            End If

            c.CODIGO_ = codigo
            c.DESCRI_ = "MODIF.STOCK.CTROLX"
            c.TIPO_ = Comunes.FuncionesComunes.ETipo.tcStock
            c.AFESAL_ = False
            c.SIGNO_ = "+"
            c.AFESTK_ = True
            c.SIGSTK_ = "+"
            c.LIBIVA_ = 3
            c.TIPCUE_ = -1
            c.DETALL_ = 1
            c.APLICA_ = 2
            c.FORPAG_ = 4
            c.TIPNUM_ = 2
            c.LETRA_ = "X"
            c.PRESUP_ = 0
            c.ETIQUE_ = Strings.Left(codigo, 3)
            c.TITULO_ = c.DESCRI_


            If c.Agregar(True, msgErrCmp2) Then
                hechos.Add("Se creó COMPROBANTE de Stock: " & codigo & ".")
            Else
                hechos.Add("Falló crear COMPROBANTE de Stock " & codigo & ". Detalle: " & msgErrCmp2)
                Return
            End If

        Else
            Dim cambiosStk As Boolean = False

            If FuncionesComunes.NNString(c.LETRA_).Trim.ToUpper <> "X" Then
                c.LETRA_ = "X"
                cambiosStk = True
            End If
            If Not c.AFESTK_ Then
                c.AFESTK_ = True
                cambiosStk = True
            End If
            If c.TIPO_ <> Comunes.FuncionesComunes.ETipo.tcStock Then
                c.TIPO_ = Comunes.FuncionesComunes.ETipo.tcStock
                cambiosStk = True
            End If
            If c.TIPNUM_ <> 2 Then
                c.TIPNUM_ = 2
                cambiosStk = True
            End If

            Dim comporSin2 As String = QuitarComporCorte(FuncionesComunes.NNString(c.COMPOR_))
            If comporSin2 <> FuncionesComunes.NNString(c.COMPOR_) Then
                c.COMPOR_ = comporSin2
                cambiosStk = True
            End If

            If cambiosStk Then c.Modificar() : hechos.Add("Se actualizó COMPROBANTE de Stock " & codigo & " (Stock) para el corte histórico.")

        End If

        AsegurarTalonarioBoca1(ent, codigo, hechos)
    End Sub

    ''' <summary>
    ''' Copies the behaviour fields from the template and gives COMPOR_ already stripped of the
    ''' forbidden keys. CODIGO_, DESCRI_, LETRA_, PRESUP_ and the label fields are not copied; the
    ''' caller sets them.
    ''' </summary>
    Private Shared Sub CopiarComprobante(ByVal desde As COMPROBANTES, ByVal hacia As COMPROBANTES)
        hacia.TIPO_ = desde.TIPO_
        hacia.AFESAL_ = desde.AFESAL_
        hacia.SIGNO_ = desde.SIGNO_
        hacia.AFESTK_ = desde.AFESTK_
        hacia.SIGSTK_ = desde.SIGSTK_
        hacia.LIBIVA_ = desde.LIBIVA_
        hacia.DEDUCC_ = desde.DEDUCC_
        hacia.TIPCUE_ = desde.TIPCUE_
        hacia.DETALL_ = desde.DETALL_
        hacia.APLICA_ = desde.APLICA_
        hacia.FORPAG_ = desde.FORPAG_
        hacia.COMPOR_ = QuitarComporCorte(FuncionesComunes.NNString(desde.COMPOR_))
        hacia.TIPNUM_ = desde.TIPNUM_
        hacia.TABLA_ = desde.TABLA_
        hacia.ESTILO_ = desde.ESTILO_
        hacia.CPRSTK_ = desde.CPRSTK_
        hacia.SIGCPR_ = desde.SIGCPR_

    End Sub

    ''' <summary>
    ''' A plain substring test on uppercased text. "Caja=Si" or "CAJA=SI" anywhere in COMPOR_
    ''' matches, while "Caja = Si" with spaces does not.
    ''' </summary>
    Private Shared Function TieneComporSi(ByVal compor As String, ByVal clave As String) As Boolean
        Return FuncionesComunes.NNString(compor).ToUpper.Contains(clave.ToUpper & "=SI")
    End Function

    ''' <summary>
    ''' Splits COMPOR_ on ";", drops empty parts and every part whose key before "=" is CtaCte, Caja
    ''' or CuotaComanda in any case and with any value, then rejoins with a trailing ";". Example:
    ''' "CtaCte=Si; Caja=No;Otro=1" gives "Otro=1;". Returns "" when nothing is left; callers
    ''' compare the result with the original to detect a change.
    ''' </summary>
    Private Shared Function QuitarComporCorte(ByVal compor As String) As String

        If String.IsNullOrWhiteSpace(compor) Then Return ""

        Dim claves() = New String() {"CtaCte", "Caja", "CuotaComanda"}

        Dim partes() As String = FuncionesComunes.NNString(compor).Split(";"c)
        Dim restantes As List(Of String) = partes _
                                             .Select(Function(p) p.Trim) _
                                             .Where(Function(p) p <> "") _
                                             .Where(Function(p) Not claves.Contains(p.Split("="c)(0).Trim.ToUpper, StringComparer.OrdinalIgnoreCase)) _
                                             .ToList()


        If restantes.Count = 0 Then Return ""

        Return String.Join(";", restantes) & ";"
    End Function

    ''' <summary>
    ''' Looks for any comprobante of the given TIPO_ with TIPNUM_ 2 and loads the first row
    ''' returned. Returns Nothing when none exists or it fails to validate; callers then build the
    ''' record from scratch.
    ''' </summary>
    Private Shared Function PlantillaComprobante(ByVal ent As SylaVel.Entorno, ByVal tipo As Short) As COMPROBANTES

        'Busco una plantilla de comprobante del mismo tipo con numeración propia para alta de nuevos comprobantes
        Dim dt As DataTable = ent.Query("SELECT c.CODIGO_ FROM COMPROBANTES c WHERE c.TIPO_=@PARAM AND c.TIPNUM_ = 2", New Dictionary(Of String, Object) From {{"@PARAM", tipo}})
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return Nothing

        Dim cPlantilla As New COMPROBANTES(ent)
        cPlantilla.CODIGO_ = NNString(dt.Rows(0)("CODIGO_"))

        If cPlantilla.Validar Then Return cPlantilla

        Return Nothing
    End Function

    ''' <summary>
    ''' Links the code to the shared BOCA_ 1 talonario with letter X, after making sure the
    ''' talonario and its TAL_ generator exist. An existing link with another letter is updated, and
    ''' a missing link is inserted.
    ''' </summary>
    Private Sub AsegurarTalonarioBoca1(ByVal ent As SylaVel.Entorno, ByVal codigo As String, ByVal hechos As List(Of String))

        ' A result of 0 means TalonarioBoca1 could neither find nor create a talonario, so nothing
        ' else is attempted.
        Dim nroTal As Short = TalonarioBoca1(ent, hechos)
        If nroTal = 0 Then
            hechos.Add(codigo & ": no se pudo asegurar talonario Boca 1.")
            Return
        End If

        ' Runs even when TalonarioBoca1 has just created the talonario and its generator;
        ' AsegurarGeneradorTalonario acts only when the generator is missing.
        AsegurarGeneradorTalonario(ent, nroTal, hechos)

        Dim ctpX As New COMPROXTAL(ent)
        ctpX.COMPRO_ = codigo
        ctpX.TALONA_ = nroTal

        If ctpX.Validar Then
            If FuncionesComunes.NNString(ctpX.LETRA_).Trim.ToUpper <> "X" Then
                ctpX.LETRA_ = "X"
                ctpX.Modificar()
                hechos.Add(codigo & ": se actualizó COMPROXTAL (para que LETRA_ CompX='X').")
            End If
            Return
        End If

        ctpX.LETRA_ = "X"
        Dim msgErrCpx As String = String.Empty
        If ctpX.Agregar(True, msgErrCpx) Then
            hechos.Add(codigo & ": se aseguró COMPROXTAL con LETRA_='X' (Boca1, talonario " & nroTal.ToString & ").")
        Else
            hechos.Add(codigo & ": falló asegurar COMPROXTAL. Detalle: " & msgErrCpx)
        End If

    End Sub

    ''' <summary>
    ''' Returns the first talonario with TIPO_ = 1 and BOCA_ = 1. If none exists, it creates one numbered one
    ''' above the current highest. Failure is signalled with 0.
    ''' </summary>
    Private Function TalonarioBoca1(ByVal ent As SylaVel.Entorno, ByVal hechos As List(Of String)) As Short
        Dim dt As DataTable = ent.Query("SELECT t.NUMERO_ FROM TALONARIOS t WHERE t.TIPO_ = 1 AND t.BOCA_ = 1")

        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Return NNInt16(dt.Rows(0)("NUMERO_"))
        End If

        ' Numbering example: a highest NUMERO_ of 7 gives 8. When the query returns no row, nro
        ' stays 1.
        Dim dt2 As DataTable = ent.Query("SELECT MAX(t.NUMERO_) AS MAX_NRO FROM talonarios t")
        Dim nro As Short = 1
        If dt2 IsNot Nothing AndAlso dt2.Rows.Count > 0 Then
            nro = CShort(NNInt16(dt2.Rows(0)("MAX_NRO")) + 1)
        End If

        ' Style, print type and business unit are copied from any TIPO_ 1 talonario, or set to 1
        ' when there is none.
        Dim dt3 As DataTable = ent.Query("SELECT FIRST 1 * FROM Talonarios WHERE TIPO_=1")
        Dim ta As New TALONARIOS(ent)
        If dt3 IsNot Nothing AndAlso dt3.Rows.Count > 0 Then
            ta.ESTILO_ = NNInt16(dt3.Rows(0)("ESTILO_"))
            ta.TIPIMP_ = NNInt16(dt3.Rows(0)("TIPIMP_"))
            ta.UNINEG_ = NNInt16(dt3.Rows(0)("UNINEG_"))
        Else
            ta.ESTILO_ = 1
            ta.TIPIMP_ = 1
            ta.UNINEG_ = 1
        End If

        ta.NUMERO_ = nro
        ta.NOMBRE_ = "BO.1-NRO.1-DEPFINAL"
        ta.BOCA_ = 1

        Dim msgErrTal As String = String.Empty
        If ta.Agregar(True, msgErrTal) Then

            hechos.Add("Se creó TALONARIO '" & nro.ToString & "' con BOCA_=1.")
            AsegurarGeneradorTalonario(ent, nro, hechos)

            Return nro
        Else
            hechos.Add("Falló crear TALONARIO. Detalle: " & msgErrTal)
            Return CShort(0)
        End If

    End Function

    ''' <summary>
    ''' Creates generator TAL_n and sets it to 0 only when it does not exist yet, so an existing
    ''' counter is never reset. A talonario number of 0 is ignored.
    ''' </summary>
    Private Shared Sub AsegurarGeneradorTalonario(ByVal ent As SylaVel.Entorno, ByVal nroTal As Short, ByVal hechos As List(Of String))
        If nroTal = 0 Then Return

        Dim nombreGenerador As String = "TAL_" & nroTal.ToString

        If Not ent.DB.ExisteGenerador(nombreGenerador) Then
            If ent.DB.CrearGenerador(nombreGenerador) Then
                ent.DB.SetGenerator(nombreGenerador, 0)

                hechos.Add("Se creó GENERADOR de NroTal: " & nombreGenerador & " para TALONARIO " & nroTal.ToString & ".")
            Else
                hechos.Add("Falló crear GENERADOR: " & nombreGenerador & ".")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the code's AUTOASIENTO as one DEBE and one HABER line on the same account, unit and
    ''' cost centre, both with ORDEN_ 99, which is the shape ValidarAutoAsientoNeutro99 accepts. It
    ''' needs an imputable account and a cost centre; if either is missing it only records a message
    ''' and leaves the existing rows as they are.
    ''' </summary>
    Private Sub AsegurarAutoAsientoNeutro99(ByVal ent As SylaVel.Entorno, ByVal codigo As String, ByVal esCliente As Boolean, ByVal hechos As List(Of String))

        Dim ctaInstanciada As String = CuentaImputableParaSaldo(ent)
        If String.IsNullOrEmpty(ctaInstanciada) Then
            hechos.Add(codigo & ": no se pudo auto sugerir CUENTA_ en AUTOASIENTO (no hay ninguna cta imputable instanciada en la DB).")
            Return
        End If

        Dim unineg As Short = UnidadNegocio(ent)
        Dim cencos As Short = CentroCosto(ent)
        If cencos = 0 Then
            hechos.Add(codigo & ": insertar CENCOS en nuevo AUTOASIENTO (no hay CCOS instanciados).")
            Return

        End If

        ' Every existing row for the code is deleted before the inserts, and doubling the quotes
        ' keeps a code that contains ' inside the SQL literal. If an insert below fails, the code
        ' is left with fewer than two rows.
        Call (New AUTOASIENTO(ent)).Eliminar("COMPRO_='" & codigo.Replace("'", "''") & "'", True)

        Dim codimpCte As Short = If(esCliente, CShort(4), CShort(1))
        Dim codimpInv As Short = If(esCliente, CShort(6), CShort(3))

        ' Because of AndAlso, the HABER line is not attempted when the DEBE insert fails; the
        ' success message needs both inserts.
        If AgregarLineaAutoAsiento(ent, unineg, codigo, codimpCte, "DEBE", ctaInstanciada, cencos, hechos) AndAlso
           AgregarLineaAutoAsiento(ent, unineg, codigo, codimpInv, "HABER", ctaInstanciada, cencos, hechos) Then
            hechos.Add(codigo & ": se creó AUTOASIENTO NEUTRO (cuenta " & ctaInstanciada & ").")
        End If

    End Sub

    ''' <summary>
    ''' Inserts one AUTOASIENTO line with ORDEN_ 99 and DEFECT_ 0. On failure it adds the insert's
    ''' message to hechos and returns False.
    ''' </summary>
    Private Shared Function AgregarLineaAutoAsiento(ByVal ent As SylaVel.Entorno,
                                                    ByVal uni As Short, ByVal codigo As String,
                                                    ByVal codimp As Short, ByVal tipo As String,
                                                    ByVal cuenta As String, ByVal cencos As Short,
                                                    ByVal hechos As List(Of String)) As Boolean
        Dim aa As New AUTOASIENTO(ent)
        aa.UNINEG_ = uni
        aa.COMPRO_ = codigo
        aa.CODIMP_ = codimp
        aa.TIPO_ = tipo
        aa.CUENTA_ = cuenta
        aa.ORDEN_ = 99
        aa.CENCOS_ = cencos
        aa.DEFECT_ = 0
        Dim msgErrAA As String = String.Empty
        If aa.Agregar(True, msgErrAA) Then
            Return True
        Else
            hechos.Add(codigo & ": falló crear AUTOASIENTO " & tipo & ". Detalle: " & msgErrAA)
            Return False
        End If
    End Function

    ' Asegura en la base ORIGEN el artículo de saldo del corte, completando sus foráneas.

    Private Sub AsegurarArticuloSaldo(ByVal ent As SylaVel.Entorno, ByVal codigo As String, ByVal hechos As List(Of String))

        ' Only a missing article is created; an existing one is neither inspected nor changed.
        If String.IsNullOrEmpty(codigo) Then Return

        Dim art As New ARTICULOS(ent)
        art.CODIGO_ = codigo
        If Not art.Validar Then
            ' Prefers an article whose nine foreign keys are all non-null as the source of those
            ' keys, and falls back to any article. CompletarForaneasArticulo fills whatever is
            ' still zero.
            Dim artDef As DataTable = ent.Query("SELECT FIRST 1 a.* FROM ARTICULOS a WHERE a.SUBRUB_ IS NOT NULL AND a.TIPPRO_ IS NOT NULL AND a.TIPMOV_ IS NOT NULL AND a.UNIDAD_ IS NOT NULL AND a.PRESEN_ IS NOT NULL AND a.MONEDA_ IS NOT NULL AND a.PERFIL_ IS NOT NULL AND a.MODELO_ IS NOT NULL AND a.UBICAC_ IS NOT NULL")

            If artDef Is Nothing OrElse artDef.Rows.Count = 0 Then
                artDef = ent.Query("SELECT FIRST 1 a.* FROM ARTICULOS a")
            End If

            If artDef IsNot Nothing AndAlso artDef.Rows.Count > 0 Then
                Dim artDefRow As New ARTICULOS(ent)
                artDefRow.CODIGO_ = NNString(artDef.Rows(0)("CODIGO_"))

                ' If the template row cannot be loaded, art stays the instance created above, with
                ' only CODIGO_ set, and every foreign key is left to CompletarForaneasArticulo.
                If artDefRow.Validar Then
                    art = New ARTICULOS(ent)
                    art.SUBRUB_ = artDefRow.SUBRUB_
                    art.TIPPRO_ = artDefRow.TIPPRO_
                    art.TIPMOV_ = artDefRow.TIPMOV_
                    art.UNIDAD_ = artDefRow.UNIDAD_
                    art.PRESEN_ = artDefRow.PRESEN_
                    art.MONEDA_ = artDefRow.MONEDA_
                    art.PERFIL_ = artDefRow.PERFIL_
                    art.MODELO_ = artDefRow.MODELO_
                    art.UBICAC_ = artDefRow.UBICAC_
                    art.CANTID_ = If(artDefRow.CANTID_ = 0D, 1D, artDefRow.CANTID_)
                    art.IVA_ = 0D
                End If
            End If

            ' The article is inserted only when every foreign key ends up non-zero. Otherwise the
            ' warning from CompletarForaneasArticulo is the only trace left in hechos.
            If CompletarForaneasArticulo(ent, art, hechos) Then

                art.CODIGO_ = codigo
                art.DESCRI_ = "SALDO_CORTE"
                art.MUESTK_ = False
                art.FECALT_ = Date.Today
                If art.CANTID_ = 0D Then art.CANTID_ = 1D

                Dim msgErrArt As String = String.Empty
                If art.Agregar(True, msgErrArt) Then
                    hechos.Add("Se creó ARTICULO de saldo " & codigo & ".")
                Else
                    hechos.Add("Falló crear ARTICULO " & codigo & ". Detalle: " & msgErrArt)
                End If
            End If
        End If

    End Sub

    ' El alta de ARTICULOS exige que todas las foraneas del registro ya esten cargadas.
    ' Esta funcion completa las foraneas vacias con el menor valor de cada tabla.
    ' Si alguna sigue vacia agrega a hechos una advertencia y devuelve False.
    Private Shared Function CompletarForaneasArticulo(ByVal ent As SylaVel.Entorno, ByVal art As ARTICULOS, ByVal hechos As List(Of String)) As Boolean

        ' Each key that is 0 takes the smallest code of its table. Example: SUBRUB_ 0 with
        ' SUBRUBROS codes 3 and 7 gives 3. MODELO_ and UBICAC_ are read as Integer, the others as
        ' Short.
        If art.SUBRUB_ = 0 Then art.SUBRUB_ = PrimerShort(ent, "SELECT MIN(s.CODIGO_) FROM SUBRUBROS s")
        If art.TIPPRO_ = 0 Then art.TIPPRO_ = PrimerShort(ent, "SELECT MIN(t.CODIGO_) FROM TIPPROS t")
        If art.TIPMOV_ = 0 Then art.TIPMOV_ = PrimerShort(ent, "SELECT MIN(t.RECORD_) FROM TIPMOVS t")
        If art.UNIDAD_ = 0 Then art.UNIDAD_ = PrimerShort(ent, "SELECT MIN(u.RECORD_) FROM UNIDADES u")
        If art.PRESEN_ = 0 Then art.PRESEN_ = PrimerShort(ent, "SELECT MIN(p.RECORD_) FROM PRESEN p")
        If art.MONEDA_ = 0 Then art.MONEDA_ = PrimerShort(ent, "SELECT MIN(m.CODIGO_) FROM MONEDAS m")
        If art.PERFIL_ = 0 Then art.PERFIL_ = PrimerShort(ent, "SELECT MIN(p.CODIGO_) FROM PERFILES p")
        If art.MODELO_ = 0 Then art.MODELO_ = PrimerEntero(ent, "SELECT MIN(m.RECORD_) FROM MODELOS m")
        If art.UBICAC_ = 0 Then art.UBICAC_ = PrimerEntero(ent, "SELECT MIN(u.RECORD_) FROM UBICA u")

        ' The second pass lists the tables that still gave 0, meaning they are empty. Example: an
        ' empty UBICA produces a warning that names only UBICA.
        Dim files As New List(Of String)
        If art.SUBRUB_ = 0 Then files.Add("SUBRUBROS")
        If art.TIPPRO_ = 0 Then files.Add("TIPPROS")
        If art.TIPMOV_ = 0 Then files.Add("TIPMOVS")
        If art.UNIDAD_ = 0 Then files.Add("UNIDADES")
        If art.PRESEN_ = 0 Then files.Add("PRESEN")
        If art.MONEDA_ = 0 Then files.Add("MONEDAS")
        If art.PERFIL_ = 0 Then files.Add("PERFILES")
        If art.MODELO_ = 0 Then files.Add("MODELOS")
        If art.UBICAC_ = 0 Then files.Add("UBICA")

        If files.Count = 0 Then Return True

        hechos.Add("Advertencia: no se pudo crear ARTICULO de saldo, faltan foráneas en la Base Origen, tabla(s): " & String.Join(", ", files) & ".")
        Return False

    End Function

    ' Devuelve la primera cuenta imputable (vacio si no hay).
    Private Shared Function CuentaImputableParaSaldo(ByVal ent As SylaVel.Entorno) As String

        ' Walks the CO-type accounts in the order the query returns them and keeps the first that
        ' passes CuentaImputable. Returns "" when none passes or the query returns Nothing.
        Dim dt As DataTable = ent.Query("SELECT c.CODIGO_ AS CUENTA_ FROM CODCTAS c WHERE c.TIPO_ = 'CO'")
        If dt Is Nothing Then Return ""

        For Each row As DataRow In dt.Rows
            Dim cta As String = NNString(row("CUENTA_")).Trim
            If CuentaImputable(cta) Then Return cta
        Next
        Return ""

    End Function

    ''' <summary>
    ''' Returns the smallest UNINEG record, or 1 when the table is empty; unlike CentroCosto, it
    ''' never returns 0.
    ''' </summary>
    Private Shared Function UnidadNegocio(ByVal ent As SylaVel.Entorno) As Short

        Dim u As Short = PrimerShort(ent, "SELECT MIN(u.RECORD_) FROM UNINEG u")
        If u <> 0 Then Return u
        Return 1

    End Function

    ''' <summary>
    ''' Returns 0 when CENCOS is empty, and AsegurarAutoAsientoNeutro99 treats that as a reason to
    ''' stop.
    ''' </summary>
    Private Shared Function CentroCosto(ByVal ent As SylaVel.Entorno) As Short
        Return PrimerShort(ent, "SELECT MIN(c.CODIGO_) FROM CENCOS c")
    End Function

    ''' <summary>
    ''' Returns 0 in three cases alike: no table, no row, or a NULL first column, which is what an
    ''' aggregate like MIN gives over an empty table. Callers read 0 as not found.
    ''' </summary>
    Private Shared Function PrimerShort(ByVal ent As SylaVel.Entorno, ByVal sql As String) As Short
        Dim dt As DataTable = ent.Query(sql)
        If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse dt.Rows(0).IsNull(0) Then Return 0
        Return NNInt16(dt.Rows(0)(0))
    End Function

    ''' <summary>
    ''' Same as PrimerShort, but converts with NNInt32 for keys wider than Short.
    ''' </summary>
    Private Shared Function PrimerEntero(ByVal ent As SylaVel.Entorno, ByVal sql As String) As Integer
        Dim dt As DataTable = ent.Query(sql)
        If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse dt.Rows(0).IsNull(0) Then Return 0
        Return NNInt32(dt.Rows(0)(0))
    End Function

    ''' <summary>
    ''' Runs the step for the pressed button. Every step first passes ValidarFechaCorte, and
    ''' exceptions are reported in txt rather than propagated.
    ''' </summary>
    Private Sub BT_HizoClick(ByVal d As BaseForms.DataItem) Handles BT.HizoClick

        Select Case d.Nombre

            ' Runs the whole cut in sequence: two MigrarBasePorBloque calls (historical
            ' destination first, then production, which also differ in their fifth argument), then
            ' the stock, current-account and bank balances. Each result must start with "OK! "
            ' according to CortePasoOk, and the first one that does not stops the chain, so later
            ' steps never run after a failed one.
            Case "CorteOrigen"
                If Not ValidarFechaCorte() Then Exit Sub
                Try
                    If Not CortePasoOk(MH.MigrarBasePorBloque(EntOrigen, EntDestin_His, False, True, True, FP.Items("FechaCorteOrig").ValDateTime, False)) Then
                        txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                        txt.Text &= "PASO 3 ENTORTADO: MigrarBasePorBloque" & vbCrLf
                        txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                        Exit Sub
                    End If

                    If Not CortePasoOk(MH.MigrarBasePorBloque(EntOrigen, EntDestin_Prod, False, True, False, FP.Items("FechaCorteOrig").ValDateTime, False)) Then
                        txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                        txt.Text &= "PASO 4 ENTORTADO: MigrarBasePorBloque" & vbCrLf
                        txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                        Exit Sub
                    End If

                    If Not CortePasoOk(MH.PasarSaldosStock(EntOrigen, EntDestin_Prod, EntDestin_His, FP.Items("FechaCorteOrig").ValDateTime)) Then
                        txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                        txt.Text &= "PASO 5 ENTORTADO: MigrarBasePorBloque" & vbCrLf
                        txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                        Exit Sub
                    End If

                    ' The stock result above is only tested; the current-account and bank results
                    ' are printed before they are tested.
                    Dim resultadoCtasCtes As String = MH.PasarSaldosCtasCtes(EntOrigen, EntDestin_Prod, EntDestin_His, FP.Items("FechaCorteOrig").ValDateTime)
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    txt.Text &= resultadoCtasCtes & vbCrLf
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    If Not CortePasoOk(resultadoCtasCtes) Then
                        txt.Text &= "PASO 6 ENTORTADO: MigrarBasePorBloque" & vbCrLf
                        Exit Sub
                    End If

                    Dim resultadoBancos As String = MH.PasarSaldosBancos(EntOrigen, EntDestin_Prod, EntDestin_His, FP.Items("FechaCorteOrig").ValDateTime)
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    txt.Text &= resultadoBancos & vbCrLf
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    If Not CortePasoOk(resultadoBancos) Then
                        txt.Text &= "PASO 7 ENTORTADO: MigrarBasePorBloque" & vbCrLf
                        Exit Sub

                    End If


                Catch ex As Exception
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    txt.Text &= "ERROR!!: " & ex.Message & vbCrLf
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    Application.DoEvents()
                End Try

            Case "CorteCorrecOrigen"
                CorregirCorteHisto()

            ' Steps 3 to 5 each run one balance transfer on its own and print its text without
            ' testing for "OK! ".
            Case "CorteHisto"
                If Not ValidarFechaCorte() Then Exit Sub
                Try
                    Dim resultadoStock As String = MH.PasarSaldosStock(EntOrigen, EntDestin_Prod, EntDestin_His, FP.Items("FechaCorteOrig").ValDateTime)
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    txt.Text &= resultadoStock & vbCrLf
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                Catch ex As Exception
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    txt.Text &= "ERROR!!: " & ex.Message & vbCrLf
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    Application.DoEvents()
                End Try

            Case "CorteProd"
                If Not ValidarFechaCorte() Then Exit Sub
                Try
                    Dim resultadoCtasCtes As String = MH.PasarSaldosCtasCtes(EntOrigen, EntDestin_Prod, EntDestin_His, FP.Items("FechaCorteOrig").ValDateTime)
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    txt.Text &= resultadoCtasCtes & vbCrLf
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf

                Catch ex As Exception
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    txt.Text &= "ERROR!!: " & ex.Message & vbCrLf
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    Application.DoEvents()
                End Try

            Case "CorteSaldosAdic"
                If Not ValidarFechaCorte() Then Exit Sub
                Try
                    Dim resultadoBancos As String = MH.PasarSaldosBancos(EntOrigen, EntDestin_Prod, EntDestin_His, FP.Items("FechaCorteOrig").ValDateTime)
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    txt.Text &= resultadoBancos & vbCrLf
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf

                Catch ex As Exception

                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf
                    txt.Text &= "ERROR!!: " & ex.Message & vbCrLf
                    txt.Text &= Space(50).Replace(" ", "-") & vbCrLf

                    Application.DoEvents()
                End Try

            ' No action is attached to Configurar.
            Case "Configura"

            Case "Salir"
                Me.Close()

        End Select
    End Sub

    ''' <summary>
    ''' A tot of 0 marks a text message, which goes to txt and to cortehisto_temp.txt. Any other tot
    ''' is progress: the bar is rescaled, avance is clamped into range and m becomes the group
    ''' caption. Example: tot 100 with avance 130 gives Value 100, and avance -4 gives 0.
    ''' </summary>
    Private Sub EventosOutput(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)

        If tot = 0 Then
            txt.AppendText(m & vbCrLf)

            FuncionesComunes.AppendStrFile(FuncionesComunes.LOCAL_PATH & "cortehisto_temp.txt", m & vbCrLf, 512)

        Else
            pb.Style = ProgressBarStyle.Blocks
            pb.Minimum = 0
            ' Math.Max keeps Maximum at least 1 even when tot is negative.
            pb.Maximum = Math.Max(tot, 1)
            pb.Value = Math.Min(Math.Max(avance, 0), pb.Maximum)

            gpGral.Text = m
        End If

        ' DoEvents processes pending window messages so the new text and bar value are painted.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Appends m to the text box as is, with no line break, while the file copy gets a vbCrLf. Each
    ''' per-table handler below follows the same pattern, and FP_Consultar deletes all these files
    ''' at its start, so each consultation begins with fresh logs.
    ''' </summary>
    Private Sub EventosOutput_ASIENTOS(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        txtAsientos.Text &= m

        FuncionesComunes.AppendStrFile(FuncionesComunes.LOCAL_PATH & "cortehisto_asientos.txt", m & vbCrLf, 512)

        Application.DoEvents()
    End Sub

    Private Sub EventosOutput_DETASIENTOS(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        txtDetAsientos.Text &= m

        FuncionesComunes.AppendStrFile(FuncionesComunes.LOCAL_PATH & "cortehisto_detasientos.txt", m & vbCrLf, 512)

        Application.DoEvents()
    End Sub

    Private Sub EventosOutput_MOVCONTABLES(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        txtMovContables.Text &= m

        FuncionesComunes.AppendStrFile(FuncionesComunes.LOCAL_PATH & "cortehisto_movcontables.txt", m & vbCrLf, 512)

        Application.DoEvents()
    End Sub

    Private Sub EventosOutput_DETMOVCONTABLES(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        txtDetMovcontables.Text &= m

        FuncionesComunes.AppendStrFile(FuncionesComunes.LOCAL_PATH & "cortehisto_detmovcontables.txt", m & vbCrLf, 512)

        Application.DoEvents()
    End Sub

    Private Sub EventosOutput_MOVNOCONTABLES(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)

        txtNoContables.Text &= m

        FuncionesComunes.AppendStrFile(FuncionesComunes.LOCAL_PATH & "cortehisto_movnocontables.txt", m & vbCrLf, 512)

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Subscribed to the DETMOVNOCONART event in FP_Consultar.
    ''' </summary>
    Private Sub EventosOutput_DETMOVNOCONTABLES(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)

        txtDetMovnoconart.Text &= m

        FuncionesComunes.AppendStrFile(FuncionesComunes.LOCAL_PATH & "cortehisto_detmovnocontables.txt", m & vbCrLf, 512)

        Application.DoEvents()
    End Sub

    Private Sub EventosOutput_LOGS(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)

        txtLogs.Text &= m

        FuncionesComunes.AppendStrFile(FuncionesComunes.LOCAL_PATH & "cortehisto_logs.txt", m & vbCrLf, 512)

        Application.DoEvents()
    End Sub

    Private Sub FrmMigrar_Closed(sender As Object, e As EventArgs) Handles Me.Closed

    End Sub

    Private Sub FrmMigrar_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed

    End Sub
End Class

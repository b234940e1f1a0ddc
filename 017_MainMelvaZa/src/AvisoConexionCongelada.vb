Option Explicit On
Option Strict On

Imports BaseForms
Imports UtilData.SQL

''' <summary>
''' Aviso de que el programa quedó con la conexión congelada.
''' El vigilante de conexiones (<see cref="VigilanteConexion" />) detecta una
''' sesión que dejó de responder; este módulo es quien le avisa al usuario
''' del problema y ajusta la espera según la pantalla en uso.
''' </summary>
Friend Module AvisoConexionCongelada

    ''' <summary>
    ''' Segundos sin respuesta de la base tolerados en las pantallas de
    ''' consultas largas (listados, reportes, importaciones), que no tienen
    ''' por qué ser cortadas y calificadas de congeladas.
    ''' </summary>
    Private Const SegundosConsultasLargas As Integer = 600

    ''' <summary>
    ''' A 0/1 flag kept as Integer because Interlocked works on Integer, not Boolean.
    ''' </summary>
    Private segundosNormales As Integer
    Private cartelAbierto As Integer

    ''' <summary>Pantallas cuya consulta admite mucho más de un minuto sin ser una sesión congelada</summary>
    Private ReadOnly PantallasConsultasLargas As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        My.Resources.frmMonitorConexiones_,
        My.Resources.frmRPT_VENTAS,
        My.Resources.frmRPT_COMPRAS,
        My.Resources.frmRPT_TESORERIA,
        My.Resources.frmRPT_SERVICIOS,
        My.Resources.frmRPT_STOCK,
        My.Resources.FrmDeclaracionJurada,
        My.Resources.frmConsultaLibroIVA,
        My.Resources.FrmIngresosBrutos,
        My.Resources.frmIVA_Simplificado,
        My.Resources.FrmResumenLibroIVA,
        My.Resources.frmReporteLibro,
        My.Resources.frmRendicionPorCuenta,
        My.Resources.frmVER_ARTICULOS,
        My.Resources.frmImportarArticulos,
        My.Resources.frmImportarClientes,
        My.Resources.frmImportarProveedores,
        My.Resources.FrmRelevamiento,
        My.Resources.frmPadronImportarRetencionesIVA,
        My.Resources.frmCuponesTarjeta,
        My.Resources.FrmSaldos,
        My.Resources.frmProductos,
        My.Resources.AvisoConexionCongelada_,
        My.Resources.AvisoConexionCongelada_
    }

    ''' <summary>
    ''' Asocia el aviso al vigilante de conexiones.
    ''' <paramref name="segundos" /> es la espera normal sin respuesta
    ''' antes de que el vigilante dé la sesión por congelada.
    ''' </summary>
    Friend Sub Activar(ByVal segundos As Integer)
        ' Zero or negative leaves the watcher unactivated and the screen handler unattached.
        If segundos <= 0 Then Exit Sub
        segundosNormales = segundos
        VigilanteConexion.Activar(segundos, AddressOf MostrarCartel)

        'La espera normal es la misma para toda la aplicación, pero los
        'reportes necesitan mucho más: se ajusta por pantalla, según cuál
        'se está usando.
        RemoveHandler FrmBase.PantallaActivada, AddressOf FijarTolerancia
        ' Removing first keeps repeated calls from stacking handlers. Removing a handler that
        ' is not attached does nothing.
        AddHandler FrmBase.PantallaActivada, AddressOf FijarTolerancia
    End Sub

    ''' <summary>Ajusta la espera del vigilante según la pantalla en uso</summary>
    Private Sub FijarTolerancia(ByVal frm As FrmBase)
        ' Matched by the type name of the activated form, ignoring case.
        If PantallasConsultasLargas.Contains(frm.GetType.Name) Then
            ' Max keeps long screens from getting less time than the normal wait. A normal
            ' wait of 30 gives 600; one of 900 stays 900.
            VigilanteConexion.FijarTolerancia(System.Math.Max(segundosNormales, SegundosConsultasLargas))
        Else
            VigilanteConexion.FijarTolerancia(segundosNormales)
        End If
    End Sub

    Private Sub MostrarCartel(ByVal segundos As Integer)
        'El diálogo se levanta en su propio hilo, así no bloquea a quien
        'avisa; mientras haya uno abierto no se muestra otro.
        If Threading.Interlocked.CompareExchange(cartelAbierto, 1, 0) <> 0 Then Exit Sub
        ' A background thread does not keep the process alive if the dialog is still open at
        ' exit.
        Dim hilo As New Threading.Thread(Sub()
                                             Try
                                                 MessageBox.Show(TextoCartel(segundos),
                                                                 My.Resources.Resources.AvisoConexionCongelada_,
                                                                 MessageBoxButtons.OK,
                                                                 MessageBoxIcon.Warning,
                                                                 MessageBoxDefaultButton.Button1,
                                                                 MessageBoxOptions.DefaultDesktopOnly)
                                             Finally
                                                 ' Reset in Finally so later warnings can show even
                                                 ' if Show throws.
                                                 Threading.Interlocked.Exchange(cartelAbierto, 0)
                                             End Try
                                         End Sub) With {
            .IsBackground = True,
            .Name = My.Resources.Resources.AvisoConexionCongelada_
        }
        ' MessageBox needs a single-threaded apartment thread.
        hilo.SetApartmentState(Threading.ApartmentState.STA)
        hilo.Start()
    End Sub

    Private Function TextoCartel(ByVal segundos As Integer) As String
        Return "La base de datos dejó de responder hace" & vbNewLine _
             & System.Math.Max(1, segundos \ 60) & " minuto(s)." & vbNewLine & vbNewLine _
             & "El programa detectó la sesión congelada, la cerró" & vbNewLine _
             & "y liberó a los demás puestos." & vbNewLine & vbNewLine _
             & "Esta pantalla va a indicar el problema dentro" & vbNewLine _
             & "de unos segundos." & vbNewLine & vbNewLine _
             & "Reiniciá el programa (o tu computadora)" & vbNewLine _
             & "para recuperar el funcionamiento normal." & vbNewLine & vbNewLine _
             & "Si el problema vuelve a ocurrir, revisá la" & vbNewLine _
             & "conectividad entre la cocina y el servidor."
    End Function

End Module

Imports BaseForms
Imports Comunes

''' <summary>
''' Copies the database of connection SeccionActiva into a PostgreSQL database with the same
''' name on the server and port given, through SylaVel.MigracionHelper.
''' </summary>
Public Class frmMigrarPostgreSQL
    Inherits FrmBase

    ''' <summary>
    ''' SeccionActiva names the section of MEnt.ArchXML that holds the source connection keys (ip,
    ''' db, user, pass, port). The caller must set it and MEnt before Migrar is pressed, and before
    ''' load for the title.
    ''' </summary>
    Public SeccionActiva As String = ""
    Public MEnt As SylaVel.Entorno

    Private WithEvents DP As New DataPanel With {.Dock = DockStyle.Fill}
    Private WithEvents BT As New Botonera With {.Dock = DockStyle.Bottom, .Alineado = FlowDirection.RightToLeft}
    Private WithEvents MH As SylaVel.MigracionHelper
    Private ReadOnly txtLog As New TextBox With {.Dock = DockStyle.Bottom, .Height = 160, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}

    Private Sub FrmMigrarPostgreSQL_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = "Migrar a PostgreSQL - " & SeccionActiva
        Me.Panel1.Controls.Add(DP)
        Me.Panel1.Controls.Add(txtLog)
        Me.Panel1.Controls.Add(BT)
        With DP
            .columnas = 1
            .items.Add("ip", "Servidor PostgreSQL", TiposDeControl.eTextBox)
            .items.Add("port", "Puerto", TiposDeControl.eNumerico)
            .items.Add("user", "Usuario", TiposDeControl.eTextBox)
            .items.Add("pass", "Contraseña", TiposDeControl.eTextBoxClave)
            .ReCrearControles()
            .Estado = EstadosPanel.eEditable
            ' The defaults localhost and 5432 are assigned only after ReCrearControles has built
            ' the fields. User and password start empty.
            .items("ip").Valor = "localhost"
            .items("port").Valor = 5432
        End With
        With BT
            .Tipo = TiposDeBotoneras.eManual
            .Items.Clear()
            .Items.Add("Migrar", "Migrar", TiposDeControl.eBoton)
            .Items.Add("Salir", "Salir", TiposDeControl.eBoton)
            .ReCrearControles()
        End With
    End Sub

    Private Sub BT_HizoClick(d As DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case "Migrar"
                ' The IsBusy check makes a second click during a running migration do nothing,
                ' because RunWorkerAsync throws on a busy worker.
                If Not BW1.IsBusy Then BW1.RunWorkerAsync("MIGRAR")
            Case "Salir"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Builds a Firebird source from the saved section and a PostgreSQL target from the panel. The
    ''' whole migration then runs synchronously inside this call.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Dim Origen As New SylaVel.Entorno(FuncionesComunes.EMotores.Firebird)
        Origen.Server = FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, "ip", "")
        Origen.Base = FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, "db", "")
        Origen.User = FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, "user", "")
        ' The password is kept encrypted in the XML and is decrypted here before it reaches the
        ' source connection.
        Origen.Pass = EncriptadorWS.DesEncriptarCadena(FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, "pass", ""))
        ' If the section has no port key, the Firebird default "3050" is read and converted by
        ' NNInt32.
        Origen.Port = NNInt32(FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, "port", "3050"))
        ' The target database takes the source file's bare name. For example,
        ' "C:\Datos\EMPRESA.FDB" becomes "EMPRESA".
        Dim Destino As New SylaVel.Entorno(FuncionesComunes.EMotores.PostgreSQL) With {
            .Server = DP.items("ip").ValString,
            .Port = DP.items("port").ValInt32,
            .User = DP.items("user").ValString,
            .Pass = DP.items("pass").ValString,
            .Base = IO.Path.GetFileNameWithoutExtension(Origen.Base)
        }
        ' Each run gets a new helper. Assigning it to the WithEvents field attaches
        ' MH_EstructuraOutput to that instance before MigrarBase starts.
        MH = New SylaVel.MigracionHelper()
        MH.MigrarBase(Origen, Destino)
    End Sub

    Private Sub MH_EstructuraOutput(msg As String, tot As Integer, avance As Integer) Handles MH.EstructuraOutput
        ' The event arrives during MigrarBase, off the UI thread. BeginInvoke posts the append to
        ' the form without waiting, and tot and avance are ignored.
        Me.BeginInvoke(Sub() txtLog.AppendText(msg & vbCrLf))
    End Sub

End Class

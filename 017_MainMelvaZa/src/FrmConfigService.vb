Imports System.IO
Imports System.Xml
Imports BaseForms

''' <summary>
''' Settings of one background service of JaldaVan (ServiciosBW reads them from
''' /Servicio/&lt;service&gt;/&lt;key&gt;): the connection it works on, kept in SERVICIOS.XML beside the
''' program's other local files. The password is kept as ServiciosBW decrypts it.
''' </summary>
Public Class FrmConfigService
    Inherits FrmBase

    ''' <summary>
    ''' Mostrar upper-cases the member name to get the XML section, so CAE maps to CAE and Novedades
    ''' to NOVEDADES. Renaming a member moves its settings to a different section.
    ''' </summary>
    Public Enum TipoDeServicios
        Transacciones
        Novedades
        CAE
        Importaciones
        Exportaciones
        Mails
        Backup
    End Enum

    Private Const ArchServicios As String = "SERVICIOS.XML"
    Private Const Raiz As String = "Servicio"
    Private Const Clave As String = "CONTRASEÑA"
    ''' <summary>
    ''' The order of these keys sets the field order in the panel. Clave is the only key encrypted
    ''' on save and decrypted on load.
    ''' </summary>
    Private ReadOnly Claves As String() = {"SERVER", "BASE", "PUERTO", "USUARIO", Clave}
    Private ReadOnly Cifrador As New JaldaVan.ServiciosBW()
    ''' <summary>
    ''' Both Leer and the save handler use this as the element name, so Mostrar must set it before
    ''' either one runs.
    ''' </summary>
    Private Servicio As String = ""

    Private WithEvents DP As New DataPanel With {.Dock = DockStyle.Fill}
    Private WithEvents BT As New Botonera With {.Dock = DockStyle.Bottom, .Alineado = FlowDirection.RightToLeft}

    Private ReadOnly Property Archivo As String
        Get
            ' LOCAL_PATH is joined with no separator added between it and the file name.
            Return LOCAL_PATH & ArchServicios
        End Get
    End Property

    Public Sub Mostrar(Tipo As TipoDeServicios)
        Servicio = Tipo.ToString.ToUpper
        Me.Text = "Servicio de " & Tipo.ToString
        Me.Size = New Size(480, 320)
        Me.Panel1.Controls.Add(DP)
        Me.Panel1.Controls.Add(BT)

        With DP
            .columnas = 1
            .items.Clear()
            For Each k As String In Claves
                .items.Add(k, k, If(k = Clave, TiposDeControl.eTextBoxClave, TiposDeControl.eTextBox))
            Next
            ' The controls have to be rebuilt before the Valor assignments below, because those
            ' assignments target the items just added.
            .ReCrearControles()
            .Estado = EstadosPanel.eEditable
            For Each k As String In Claves
                Dim v As String = Leer(k)
                ' A stored empty password is shown as empty rather than being passed to the
                ' decryptor.
                .items(k).Valor = If(k = Clave AndAlso v <> "", Cifrador.DesEncriptarCadena(v), v)
            Next
        End With

        With BT
            .Tipo = TiposDeBotoneras.eManual
            .Items.Clear()
            .Items.Add("Grabar", "Grabar", TiposDeControl.eBoton)
            .Items.Add("Cancelar", "Cancelar", TiposDeControl.eBoton)
            .ReCrearControles()
        End With

        Me.Show()
    End Sub

    Private Sub BT_HizoClick(d As DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case "Grabar"
                Dim doc As New XmlDocument
                ' If the file is missing, the save starts a new document whose root is the
                ' Servicio element.
                If File.Exists(Archivo) Then doc.Load(Archivo) Else doc.AppendChild(doc.CreateElement(Raiz))
                ' The existing section is reused if present, so other services' sections stay in
                ' the file when it is saved.
                Dim sec As XmlNode = If(doc.DocumentElement.SelectSingleNode(Servicio), doc.DocumentElement.AppendChild(doc.CreateElement(Servicio)))
                For Each k As String In Claves
                    Dim nodo As XmlNode = If(sec.SelectSingleNode(k), sec.AppendChild(doc.CreateElement(k)))
                    Dim v As String = DP.items(k).ValString
                    nodo.InnerText = If(k = Clave, Cifrador.EncriptarCadena(v), v)
                Next
                doc.Save(Archivo)
                Me.Close()
            Case "Cancelar"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Returns "" when either the file or the node is absent. Each call reloads the whole file.
    ''' </summary>
    Private Function Leer(k As String) As String
        If Not File.Exists(Archivo) Then Return ""
        Dim doc As New XmlDocument
        doc.Load(Archivo)
        Dim nodo As XmlNode = doc.SelectSingleNode("/" & Raiz & "/" & Servicio & "/" & k)
        Return If(nodo Is Nothing, "", nodo.InnerText)
    End Function

End Class

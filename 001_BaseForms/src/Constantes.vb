Namespace BaseForms

' Names and holders that the controls and forms use.
' A name that spells its text holds that text; one that does not tell its text holds String.Empty.

Partial Class DataPanel
    ' Prefix of the name of the label that DataPanel adds beside each field.
    Private Const esPrefijoLabel As String = "lbl"
End Class

Partial Class DataItem
    Private NotInheritable Class t
        Public Const [String] As String = "System.String"
        Public Const Int32 As String = "System.Int32"
        Public Const DateTime As String = "System.DateTime"
        Public Const [Boolean] As String = "System.Boolean"
    End Class
End Class

Partial Class FrmPideClave
    Private NotInheritable Class s
        Public Const Obsoleto_Ctl_Clave As String = "Clave"
        Public Const Obsoleto_Ctl_Acepta As String = "Aceptar"
        Public Const Obsoleto_Ctl_Cancela As String = "Cancelar"
    End Class
End Class

Partial Class CRUD
    ' Names of the buttons that Botonera adds for each preset: they are its resource texts.
    Private NotInheritable Class MiAceptarBoton
        Public Shared ReadOnly Property NombreDeAceptar As String
            Get
                Return My.Resources.Aceptar
            End Get
        End Property
        Public Shared ReadOnly Property NombreDeCancelar As String
            Get
                Return My.Resources.Cancelar
            End Get
        End Property
    End Class

    Private NotInheritable Class MiBotonera
        Public Shared ReadOnly Property NombreDeAgregar As String
            Get
                Return My.Resources.Nuevo
            End Get
        End Property
        Public Shared ReadOnly Property NombreDeEditar As String
            Get
                Return My.Resources.Editar
            End Get
        End Property
        Public Shared ReadOnly Property NombreDeEliminar As String
            Get
                Return My.Resources.Borrar
            End Get
        End Property
    End Class

    Private NotInheritable Class MiSistema
        Public Const TDT As String = ""
    End Class
End Class

Partial Class BuscadorTextBox
    Private NotInheritable Class MiSchema
        Public Const IDReadOnly As String = ""
    End Class
End Class

Partial Public Class ComputerInfo
    ' WMI classes and properties that the hardware queries read.
    Private Const Win32_Processor As String = "Win32_Processor"
    Private Const Win32_Processor_ProcessorId As String = "ProcessorId"
    Private Const Win32_Processor_Name As String = "Name"
    Private Const Win32_NetworkAdapterConfiguration As String = "Win32_NetworkAdapterConfiguration"
    Private Const Win32_NetworkAdapterConfiguration_IPEnabled As String = "IPEnabled"
    Private Const Win32_NetworkAdapterConfiguration_MacAddress As String = "MacAddress"
    Private Const Win32_LogicalDisk_PrefixPath As String = "win32_logicaldisk.deviceid=""{0}:"""
    Private Const Win32_LogicalDisk_VolumeSerialNumber As String = "VolumeSerialNumber"
    Private Const Win32_LogicalDisk_Size As String = "Size"
    Private Const Win32_BaseBoard As String = "Win32_BaseBoard"
    Private Const Win32_BaseBoard_SerialNumber As String = "SerialNumber"
    Private Const Win32_BaseBoard_Manufacturer As String = "Manufacturer"
    Private Const GetHardware As String = ""
    Private Const GetSoftwareBase As String = ""

    ''' <summary>
    ''' First IPv4 address of this machine, or String.Empty when it has none.
    ''' </summary>
    Public Shared Function GetIPAddress() As String
        For Each ip As System.Net.IPAddress In System.Net.Dns.GetHostAddresses(System.Net.Dns.GetHostName())
            If ip.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then Return ip.ToString()
        Next
        Return String.Empty
    End Function
End Class

Partial Public Class ClsComputerInfo
    Private Shared Function GetIPAddress() As String
        Return ComputerInfo.GetIPAddress()
    End Function
End Class

Partial Public Class Dialogos
    ''' <summary>
    ''' Empty table of the article rows that PedirArchivoExcelATabla reads: Total, Código, Nombre, Precio, Cantidad.
    ''' </summary>
    Private Function TablaDeArticulos() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add(am.Total, GetType(Decimal))
        dt.Columns.Add(am.Código, GetType(String))
        dt.Columns.Add(am.Nombre, GetType(String))
        dt.Columns.Add(am.Precio, GetType(Decimal))
        dt.Columns.Add(am.Cantidad, GetType(Decimal))
        Return dt
    End Function
End Class

End Namespace

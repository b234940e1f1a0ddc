' Holds the data for a report and the helpers around it: XML node searches, browser-emulation
' registry setup, machine fingerprinting through WMI, and image decoding. Callers fill the public
' fields of a Reportes component and then call PreView or Print. Both route into GenReport, which
' branches on Tipo and turns any exception into a message box. WebBrowserFix keeps the executable
' name in shared state between calls. ComputerInfo joins WMI query results into an identifier hash
' and into tab-separated description strings.
Imports System.ComponentModel
Imports System.IO
Imports System.ComponentModel.Design
Imports System.Xml
Imports Comunes.FuncionesComunes
Imports BE.DataEntities
Imports BE.DataEntities.Sistema
Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports System.Management
Namespace BaseForms
''' <summary>
''' A text label and text value pair, collected in Reportes.Datos when Tipo is eDatosYNumeros.
''' </summary>
Public Class DatoReporte
    Public Property Etiqueta As String
    Public Property Dato As String
End Class
''' <summary>
''' A label and numeric value pair, collected in Reportes.Numeros alongside DatoReporte entries.
''' </summary>
Public Class NumeroReporte
    Public Property Etiqueta As String
    Public Property Numero As Double
End Class
''' <summary>
''' A designer component that can be added to a form's container, so the container disposes it.
''' </summary>
Public Class Reportes
    Inherits System.ComponentModel.Component

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Callers set these public fields before calling PreView or Print; only Items is given a value
    ''' by the constructor.
    ''' </summary>
    Public Items As DataItems
    Public dt As DataTable
    Public Titulo, Subtitulo, PieDePagina, Observacion As String
    Public fecha As String
    Public total As String
    Public master_numero As String
    Public img As System.Drawing.Image
    Public imgFoto As System.Drawing.Image
    Public imgFirma As System.Drawing.Image
    Public texto1 As String
    Public texto2 As String
    Public texto3 As String
    Public texto4 As String
    Public texto5 As String
    Public texto6 As String
    Public texto7 As String
    Public texto8 As String
    Public texto9 As String
    Public Hoja As String
    Private Tipo_ As TiposDeReportes

    ''' <summary>
    ''' Setting eDatosYNumeros replaces Datos and Numeros with new empty lists and discards earlier
    ''' entries, so set Tipo before filling them. Other values leave both lists as they were, so
    ''' after construction with eClasico they stay Nothing.
    ''' </summary>
    Public Property Tipo As TiposDeReportes
        Get
            Return Tipo_
        End Get
        Set(value As TiposDeReportes)
            Tipo_ = value
            Select Case Tipo_
                Case TiposDeReportes.eDatosYNumeros
                    Me.Datos = New List(Of DatoReporte)
                    Me.Numeros = New List(Of NumeroReporte)
            End Select
        End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As IContainer)
        ' MyClass.New runs the parameterless constructor first, so Items and Tipo are set before
        ' the component is registered with the container.
        MyClass.New()

        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
        Items = New DataItems
        ' Assigned through the property rather than Tipo_, so the setter's list handling runs.
        Tipo = TiposDeReportes.eClasico
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Owned components are released only on an explicit Dispose; the Finally block makes
            ' sure the base class is disposed even if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    Public Datos As List(Of DatoReporte)
    Public Numeros As List(Of NumeroReporte)
    ''' <summary>
    ''' Branches on Tipo; any exception is caught and shown through FrmBase.MsgBox with the critical
    ''' style, so PreView and Print never throw to their callers.
    ''' </summary>
    Private Sub GenReport(ByVal ConVistaPrevia As Boolean)

        Try

            Select Case Tipo

                Case TiposDeReportes.eClasico


                Case TiposDeReportes.eDatosYNumeros


            End Select

        Catch ex As Exception
            FrmBase.MsgBox("Error en la generación del Reporte : " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub
    Public Logo1 As String
    Public Logo2 As String
    ''' <summary>
    ''' PreView passes True and Print passes False as ConVistaPrevia to the same routine.
    ''' </summary>
    Public Sub PreView()
        GenReport(True)
    End Sub
    Public Sub Print()
        GenReport(False)
    End Sub


    ''' <summary>
    ''' A depth-first search that compares names case-insensitively by upper-casing both. It
    ''' descends into each child before moving to the next sibling. With root children A (which
    ''' contains X) followed by X, it returns the X inside A. It returns Nothing for a null or
    ''' childless root.
    ''' </summary>
    Private Function BuscarNodoH(ByVal nRaiz As XmlNode, ByVal name As String) As XmlNode
        Dim Salida As System.Xml.XmlNode = Nothing
        If nRaiz IsNot Nothing AndAlso nRaiz.HasChildNodes Then
            For Each n As Xml.XmlNode In nRaiz.ChildNodes
                If n.Name.ToUpper = name.ToUpper Then
                    Salida = n
                    Exit For
                Else
                    Salida = BuscarNodoH(n, name)
                    If Salida IsNot Nothing Then
                        Exit For
                    End If
                End If
            Next
        End If
        Return Salida
    End Function

    ''' <summary>
    ''' Checks every direct child first and only then recurses into each child in order. For root
    ''' children A (which contains X) followed by X, it returns the direct child X. The preference
    ''' for shallower nodes applies only one level at a time, not as a full breadth-first search.
    ''' </summary>
    Private Function BuscarNodo(ByVal nRaiz As XmlNode, ByVal name As String) As XmlNode
        Dim Salida As System.Xml.XmlNode = Nothing
        If nRaiz IsNot Nothing AndAlso nRaiz.HasChildNodes Then
            For Each n As Xml.XmlNode In nRaiz.ChildNodes
                If n.Name.ToUpper = name.ToUpper Then
                    Salida = n
                    Exit For
                End If
            Next
            If Salida Is Nothing Then
                For Each n As Xml.XmlNode In nRaiz.ChildNodes
                    Salida = BuscarNodo(n, name)
                    If Salida IsNot Nothing Then
                        Exit For
                    End If
                Next
            End If
        End If
        Return Salida
    End Function
End Class
''' <summary>
''' Writes FEATURE_BROWSER_EMULATION entries keyed by the executable name, so the hosted browser
''' control uses the chosen rendering version.
''' </summary>
Public Class WebBrowserFix

    ''' <summary>
    ''' Set by the two-argument overload and reused by the one-argument overload, which throws if
    ''' called before any name has been stored.
    ''' </summary>
    Private Shared wbfAssemblyName As String

    ''' <summary>
    ''' Reads svcVersion, falls back to Version, and keeps the text before the first dot; for
    ''' example, "11.0.9600" gives 11. An unparsable value leaves Salida at 0, and any result below
    ''' 7 throws.
    ''' </summary>
    Public Shared Function GetCurrentBrowserVersion() As Integer
        Dim Salida As Integer = 0
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer", RegistryKeyPermissionCheck.ReadSubTree, RegistryRights.QueryValues)
            Dim value As Object = key.GetValue("svcVersion")
            If value Is Nothing Then
                value = key.GetValue("Version")
                If value Is Nothing Then
                    Throw New ApplicationException("No se puede determinar la versión del explorador de IE.")
                End If
            End If
            Integer.TryParse(value.ToString().Split(New Char() {"."c})(0), Salida)
        End Using

        If Salida < 7 Then
            Throw New ApplicationException("Internet Explorer 7 no está soportado.")
        End If

        Return Salida
    End Function

    Public Shared Sub SetBrowserEmulationVersion(Optional ByVal browserVersion As Integer = 0)
        SetBrowserEmulationVersion(wbfAssemblyName, browserVersion)
    End Sub

    Public Shared Sub SetBrowserEmulationVersion(ByVal AssemblyName As String, Optional ByVal browserVersion As Integer = 0)
        If String.IsNullOrEmpty(AssemblyName) Then
            Throw New ApplicationException("AssemblyName no puede estar vacío.")
        End If
        wbfAssemblyName = AssemblyName
        ' A version below 1 means detect the installed one; the major number itself, such as 11,
        ' is the value written.
        If browserVersion < 1 Then
            browserVersion = WebBrowserFix.GetCurrentBrowserVersion()
        End If
        ' Registry.SetValue with an Integer writes a DWORD and creates the key if it is missing;
        ' the value is written under both the current-user and local-machine hives.
        Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", WebBrowserFix.wbfAssemblyName + ".exe", browserVersion)
        Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", WebBrowserFix.wbfAssemblyName + ".exe", browserVersion)
        Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", WebBrowserFix.wbfAssemblyName + ".exe", browserVersion)
        Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", WebBrowserFix.wbfAssemblyName + ".exe", browserVersion)
    End Sub

End Class

''' <summary>
''' Builds machine identifiers and descriptive text from WMI classes and My.Computer information.
''' </summary>
Public Class ComputerInfo

    ''' <summary>
    '''     Returns a hash of ProcessorId + Volume SerialNo + 
    '''     MotherBoard SerialNo
    ''' </summary>
    Public Shared Function GetHardwareID() As String

        ' The drive letter is the first character of the Windows folder path; "C:\Windows" gives
        ' "C".
        Dim strSys As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Windows)
        Dim strProcessorId As String = GetProcessorId()

        Dim strVolumeSerialNumberdisk As String = GetVolumeSerial(strSys.Substring(0, 1))

        Dim strMotherBoardSerialNumber As String = GetMotherBoardID()

        ' The three values are joined with no separator before hashing, so a change in any one of
        ' them changes the result.
        Dim OutData As String = strProcessorId & strVolumeSerialNumberdisk & strMotherBoardSerialNumber
        Return GetMd5Hash(OutData)
    End Function

    Public Shared Function GetHardwareInfo() As String

        Dim strSys As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Windows)
        Dim strProcessorName As String = GetProcessorName()

        Dim OutDataHD As String = GetVolumeSize(strSys.Substring(0, 1))

        Dim strMotherBoardManufacturer As String = GetMotherBoardManufacturer()
        ' Dividing by 1073741824 (1024^3) turns bytes into GB; 17179869184 bytes prints as "16GB
        ' de Ram". The fields are tab-separated.
        Return strMotherBoardManufacturer & vbTab & strProcessorName & vbTab & Math.Round(My.Computer.Info.TotalPhysicalMemory / 1073741824, 0).ToString & "GB de Ram" & vbTab & OutDataHD
    End Function

    ''' <summary>
    '''     Returns a Complete Hardware + Software info
    ''' </summary>
    Public Shared Function GetSysInfo() As String

        ' Appends, separated by tabs, the root of APP_PATH, its free space in GB, the OS name, the
        ' machine name and the IP address.
        Return GetHardware & GetHardwareInfo() & GetSoftwareBase & _
                System.IO.Path.GetPathRoot(APP_PATH) & VBTab & _
                Math.Round(My.Computer.FileSystem.GetDriveInfo(System.IO.Path.GetPathRoot(APP_PATH)).AvailableFreeSpace / 1073741824, 0).ToString & VBTab & _
                My.Computer.Info.OSFullName & VBTab & Environment.MachineName & vbTab & GetIPAddress()
    End Function

    ''' <summary>
    '''     Returns processors ID.
    ''' </summary>
    Public Shared Function GetProcessorId() As String
        Dim OutData As String = String.Empty
        Dim query As New SelectQuery(Win32_Processor)
        Dim search As New ManagementObjectSearcher(query)

        ' Each processor overwrites OutData, so on a machine with several processors the last one
        ' returned wins; with none, the result is empty.
        For Each info As ManagementObject In search.Get()
            OutData = info(Win32_Processor_ProcessorId).ToString()
        Next
        Return OutData
    End Function


    ''' <summary>
    '''     Returns Processors Name
    ''' </summary>
    Public Shared Function GetProcessorName() As String
        Dim OutData As String = String.Empty
        Dim query As New SelectQuery(Win32_Processor)
        Dim search As New ManagementObjectSearcher(query)

        For Each info As ManagementObject In search.Get()
            OutData = info(Win32_Processor_Name).ToString()
        Next
        Return OutData
    End Function

    ''' <summary>
    '''     Returns a 12 digit MAC ID
    ''' </summary>
    Public Shared Function GetMACAddress() As String
        Dim oManagementClass As ManagementClass = New ManagementClass(Win32_NetworkAdapterConfiguration)
        Dim oManagementObjectCollection As ManagementObjectCollection = oManagementClass.GetInstances()
        Dim OutData As String = String.Empty
        ' Takes the first IP-enabled adapter's MAC address and removes the colons;
        ' "00:1A:2B:3C:4D:5E" becomes "001A2B3C4D5E". Adapters after the first match are skipped,
        ' and Dispose is called only while OutData is still empty.
        For Each oManagementObject As ManagementObject In oManagementObjectCollection

            If (OutData.Equals(String.Empty)) Then
                If CBool(oManagementObject(Win32_NetworkAdapterConfiguration_IPEnabled)) Then
                    OutData = oManagementObject(Win32_NetworkAdapterConfiguration_MacAddress) _
                            .ToString()
                End If

                oManagementObject.Dispose()
            End If

            OutData = OutData.Replace(":", String.Empty)

        Next

        Return OutData
    End Function

    ''' <summary>
    '''     Returns a 8 digit Volume Serial No.
    '''     (Software not Hardware Part)
    ''' </summary>
    Public Shared Function GetVolumeSerial(Optional ByVal strDriveLetter As String = "C") As String
        ' The drive letter is formatted into the object path, and Get loads the instance's
        ' properties before they are read.
        Dim disk As New ManagementObject(String.Format(Win32_LogicalDisk_PrefixPath, strDriveLetter))
        disk.Get()
        Return disk(Win32_LogicalDisk_VolumeSerialNumber).ToString()
    End Function

    Public Shared Function GetVolumeSize(Optional ByVal strDriveLetter As String = "C") As String
        Dim disk As New ManagementObject(String.Format(Win32_LogicalDisk_PrefixPath, strDriveLetter))
        disk.Get()
        ' The size in bytes becomes whole GB; 256060514304 bytes on drive C gives "C", a tab, then
        ' "238GB Disco Duro".
        Return strDriveLetter & VBTab & Math.Round(NNInt64(disk(Win32_LogicalDisk_Size)) / 1073741824, 0).ToString & "GB Disco Duro"
    End Function

    ''' <summary>
    '''     Returns Motherboards Serial Number
    ''' </summary>
    Public Shared Function GetMotherBoardID() As String
        Dim OutData As String = String.Empty
        Dim query As New SelectQuery(Win32_BaseBoard)
        Dim search As New ManagementObjectSearcher(query)

        ' As with the processor queries, the last board returned wins and no board gives an empty
        ' string.
        For Each info As ManagementObject In search.Get()
            OutData = info(Win32_BaseBoard_SerialNumber).ToString()
        Next
        Return OutData
    End Function

    ''' <summary>
    '''     Returns Motherboards Manufacturer
    ''' </summary>
    Public Shared Function GetMotherBoardManufacturer() As String
        Dim OutData As String = String.Empty
        Dim query As New SelectQuery(Win32_BaseBoard)
        Dim search As New ManagementObjectSearcher(query)

        For Each info As ManagementObject In search.Get()
            OutData = info(Win32_BaseBoard_Manufacturer).ToString()
        Next
        Return OutData
    End Function

End Class

Public Class FuncionesFront

    ''' <summary>
    ''' Returns Nothing both for a null stream and for any decoding failure, so callers must check
    ''' for Nothing rather than catch exceptions.
    ''' </summary>
    Public Shared Function StreamToImage(stream As IO.Stream) As System.Drawing.Image
        Try
            If stream Is Nothing Then Return Nothing
            Return Image.FromStream(stream)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function ByteToImage(imagen As Byte()) As System.Drawing.Image
        Try
            If imagen Is Nothing Then Return Nothing
            ' The byte array is wrapped in a MemoryStream and decoded in the same way; null or
            ' undecodable data gives Nothing.
            Return Image.FromStream(New MemoryStream(imagen))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
End Namespace

' Collects descriptive and identifying details of the local machine, mostly through WMI queries
' and My.Computer. The shared functions GetSysInfo, GetHardwareInfo and GetHardwareID create an
' instance and combine its query methods into one string each. Those strings are a multi-line
' report, a readable hardware summary, and a value computed by GetMd5Hash over processor id,
' volume serial and board serial. Every method catches its own exceptions and returns a fixed
' fallback text (or 0), so a failure shows up as that text inside the combined result rather than
' as an exception. Queries that return several instances keep the value of the last one.
Imports System.Management
Imports Comunes.FuncionesComunes

Namespace BaseForms
Public Class ClsComputerInfo

    Public Shared Function GetSysInfo() As String
        Try
            ' Free space is measured on the drive holding APP_PATH, in bytes divided by 2^30 and
            ' rounded. For example, 53687091200 bytes gives 50, shown after the root as "C:\50GB".
            ' A failure in any part replaces the whole report with the fallback text.
            Return "CPU Id: " & GetHardwareInfo() & vbCrLf & _
                   "Disk Free: " & System.IO.Path.GetPathRoot(APP_PATH) & "" & _
                       Math.Round(My.Computer.FileSystem.GetDriveInfo(System.IO.Path.GetPathRoot(APP_PATH)).AvailableFreeSpace / 1073741824, 0).ToString & "GB" & vbCrLf & _
                   "Os: " & My.Computer.Info.OSFullName & vbCrLf & _
                   "Host Name: " & System.Environment.MachineName & vbCrLf & _
                   "Ip Address: " & GetIPAddress()
        Catch ex As Exception
            Return "No Info Found"
        End Try
    End Function

    Public Shared Function GetHardwareInfo() As String
        Try
            ' The query methods are instance members, so the shared functions need an instance to
            ' call them.
            Dim clsID As BaseForms.ClsComputerInfo = New BaseForms.ClsComputerInfo
            Dim sWinFolder As String _
                   = System.Environment.GetFolderPath( _
                       Environment.SpecialFolder.Windows)
            Dim ProcessorID As String = clsID.GetProcessorName()
            ' The drive letter is the first character of the Windows folder, so "C:\Windows" gives
            ' "C".
            Dim sVS As String = clsID.GetVolumeSize(sWinFolder.Substring(0, 1))
            Dim sMBM As String = clsID.GetMotherBoardManufacturer
            ' Builds manufacturer, processor name, memory and disk joined by dashes. For example,
            ' 17179869184 bytes of memory becomes "16Gb", giving a result like "Mfg-CPU-16Gb-C
            ' 466Gb". Math.Round rounds halves to even.
            Return sMBM & "-" & ProcessorID & "-" & Math.Round(My.Computer.Info.TotalPhysicalMemory / 1073741824, 0).ToString & "Gb-" & sVS
        Catch ex As Exception
            Return "No HWID Found"
        End Try
    End Function

    Public Shared Function GetHardwareID() As String
        Try
            Dim clsID As ClsComputerInfo = New ClsComputerInfo
            Dim sWinFolder As String _
                   = System.Environment.GetFolderPath( _
                       Environment.SpecialFolder.Windows)
            ' The inputs are concatenated as processor id, volume serial and board serial, in that
            ' order, and reordering them changes the result. A failed inner query contributes its
            ' fallback text instead of aborting, so only errors from GetFolderPath, Substring or
            ' GetMd5Hash reach this Catch.
            Dim ProcessorID As String = clsID.GetProcessorId()
            Dim sVS As String = clsID.GetVolumeSerial(sWinFolder.Substring(0, 1))
            Dim sMBM As String = clsID.GetMotherBoardID
            'Return MOTHER BOARD ID + PROCESSOR ID + HDD SERIAL NOT JUST EACH TERM
            Return GetMd5Hash(ProcessorID + sVS + sMBM)
        Catch ex As Exception
            Return "No HWID Found"
        End Try
    End Function

    Friend Function GetProcessorId() As String
        Try
            ' Stays empty when no Win32_Processor instance is returned; with several instances,
            ' the last one's value is kept. A null processorId makes ToString throw, which returns
            ' the fallback.
            Dim strProcessorId As String = String.Empty
            ' Create a select query and initializing
            ' with Win32_Processor query type
            ' to get the object of processor class.
            Dim query As SelectQuery = New SelectQuery("Win32_Processor")
            Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            Dim info As ManagementObject
            For Each info In search.Get()
                strProcessorId = info("processorId").ToString()
            Next info
            Return strProcessorId
        Catch ex As Exception
            Return "No ProcID Found"
        End Try
    End Function

    Friend Function GetProcessorName() As String
        Try
            Dim strProcessorId As String = String.Empty
            ' Create a select query and initializing
            ' with Win32_Processor query type
            ' to get the object of processor class.
            Dim query As SelectQuery = New SelectQuery("Win32_Processor")
            Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            Dim info As ManagementObject
            For Each info In search.Get()
                strProcessorId = info("Name").ToString()
            Next info
            Return strProcessorId
        Catch ex As Exception
            Return "No Processor Found"
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other queries, this one is Public. A failure returns 0, which cannot be told
    ''' apart from an idle processor.
    ''' </summary>
    Public Function GetProcessorLoad() As Integer
        Try
            Dim curValue As Integer = 0
            ' Create a select query and initializing
            ' with Win32_Processor query type
            ' to get the object of processor class.
            Dim query As SelectQuery = New SelectQuery("Win32_Processor")
            Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            Dim info As ManagementObject
            For Each info In search.Get()
                curValue = NNInt32(info("LoadPercentage"))
            Next info
            Return curValue
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Friend Function GetMACAddress() As String
        Try
            Dim [myClass] As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim myInstances As ManagementObjectCollection = [myClass].GetInstances
            Dim myMACAddresses As String = String.Empty
            ' Enumerate all instances looking for IpEnabled Network Adapters
            ' Must be IpEnabled, otherwise other existing but 
            ' disabled network adapters with have the same MAC Address
            For Each objInstance As ManagementObject In myInstances
                ' Once an IP-enabled adapter's address is stored, later instances are skipped, and
                ' only instances examined before that point are disposed. If no adapter is
                ' IP-enabled, the result is empty.
                If myMACAddresses.Equals(String.Empty) Then
                    If CType(objInstance("IpEnabled"), Boolean) Then
                        myMACAddresses = objInstance("MacAddress").ToString
                    End If
                    objInstance.Dispose()
                End If
                ' Colons are stripped on each pass, so "00:1A:2B:3C:4D:5E" becomes "001A2B3C4D5E".
                myMACAddresses = myMACAddresses.Replace(":", String.Empty)
            Next objInstance
            Return myMACAddresses
        Catch ex As Exception
            Return "No Mac Found"
        End Try
    End Function

    Friend Function GetVolumeSerial(Optional ByVal strDriveLetter As String = "C") As String
        Try
            ' The WMI path names the drive as a device id with a colon, such as
            ' win32_logicaldisk.deviceid="C:". Get loads its properties and throws for a drive
            ' that does not exist, which yields the fallback.
            Dim disk As ManagementObject = _
                        New ManagementObject(String.Format("win32_logicaldisk.deviceid=""{0}:""", strDriveLetter))
            disk.Get()
            Dim volumeSerial As String = disk("VolumeSerialNumber").ToString()
            Return volumeSerial
        Catch ex As Exception
            Return "No HDD Found"
        End Try
    End Function

    Friend Function GetVolumeSize(Optional ByVal strDriveLetter As String = "C") As String
        Try
            Dim disk As ManagementObject = _
                        New ManagementObject(String.Format("win32_logicaldisk.deviceid=""{0}:""", strDriveLetter))
            disk.Get()
            ' Size in bytes is divided by 2^30 and rounded, so 500107862016 becomes "C 466Gb".
            Return strDriveLetter & " " & Math.Round(NNInt64(disk("Size")) / 1073741824, 0).ToString & "Gb"
        Catch ex As Exception
            Return "No HDD Size"
        End Try
    End Function

    Friend Function GetMotherBoardID() As String
        Try
            Dim strMotherBoardName As String = String.Empty
            Dim query As SelectQuery = New SelectQuery("Win32_baseboard")
            Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            Dim info As ManagementObject
            For Each info In search.Get()
                ' The last baseboard instance's serial is kept, and an empty string means no
                ' instance was returned.
                strMotherBoardName = info("SerialNumber").ToString
            Next info
            Return strMotherBoardName
        Catch ex As Exception
            Return "No MB Serial Found"
        End Try
    End Function

    Friend Function GetMotherBoardManufacturer() As String
        Try
            Dim strMotherBoardName As String = String.Empty
            Dim query As SelectQuery = New SelectQuery("Win32_baseboard")
            Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            Dim info As ManagementObject
            For Each info In search.Get()
                ' Same query as GetMotherBoardID but reading Manufacturer. A null property value
                ' throws on ToString and returns the fallback.
                strMotherBoardName = info("Manufacturer").ToString
            Next info
            Return strMotherBoardName
        Catch ex As Exception
            Return "No MB Mfg Found"
        End Try
    End Function

End Class
End Namespace

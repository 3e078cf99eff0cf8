' Stand-in for the WMI providers of Win32_NetworkAdapter and Win32_Processor (System.Management): builds
' their objects from this machine's network interfaces (System.Net.NetworkInformation, with the bus
' device read from Linux sysfs) and processors (/proc/cpuinfo).
Imports System.Collections.Generic
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices

Namespace System.Management

    Friend Module Win32Providers

        Friend Function GetInstances(className As String) As List(Of ManagementBaseObject)
            Select Case className.ToLowerInvariant()
                Case "win32_networkadapter"
                    Return NetworkAdapters()
                Case "win32_processor"
                    Return Processors()
                Case Else
                    Throw New ManagementException("Invalid class")
            End Select
        End Function

        Private Function NewObject(ParamArray nameValues() As Object) As ManagementObject
            Dim o As New ManagementObject()
            For i As Integer = 0 To nameValues.Length - 1 Step 2
                o.Properties.Add(New PropertyData(CStr(nameValues(i)), nameValues(i + 1)))
            Next
            Return o
        End Function

#Region "Win32_NetworkAdapter"

        Private Function NetworkAdapters() As List(Of ManagementBaseObject)
            Dim result As New List(Of ManagementBaseObject)
            ' Each adapter object here has only Name, MACAddress, PNPDeviceID and Status. WMI's
            ' Win32_NetworkAdapter also has properties such as DeviceID, NetConnectionID and
            ' Speed. Selecting or filtering on any other property throws ManagementException("Not
            ' found") in this stub.
            For Each ni As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                result.Add(NewObject(
                    "Name", ni.Description,
                    "MACAddress", MacText(ni.GetPhysicalAddress()),
                    "PNPDeviceID", PnpDeviceId(ni.Name),
                    "Status", StatusText(ni.OperationalStatus)))
            Next
            Return result
        End Function

        ' WMI's form "00:1A:2B:3C:4D:5E"; Null for an interface without a hardware address.
        Private Function MacText(address As PhysicalAddress) As String
            If address Is Nothing Then Return Nothing
            Dim bytes() As Byte = address.GetAddressBytes()
            Dim allZero As Boolean = True
            For Each b As Byte In bytes
                If b <> 0 Then allZero = False
            Next
            If bytes.Length = 0 OrElse allZero Then Return Nothing
            Dim parts(bytes.Length - 1) As String
            For i As Integer = 0 To bytes.Length - 1
                parts(i) = bytes(i).ToString("X2")
            Next
            Return String.Join(":", parts)
        End Function

        ' The CIM status values (CIM_ManagedSystemElement.Status) for the interface's operational state.
        Private Function StatusText(state As OperationalStatus) As String
            Select Case state
                Case OperationalStatus.Up
                    Return "OK"
                Case OperationalStatus.Down, OperationalStatus.LowerLayerDown
                    Return "Lost Comm"
                Case OperationalStatus.NotPresent
                    Return "No Contact"
                Case OperationalStatus.Testing
                    Return "Service"
                Case OperationalStatus.Dormant
                    Return "Stopped"
                Case Else
                    Return "Unknown"
            End Select
        End Function

        <DllImport("libc", EntryPoint:="realpath", SetLastError:=True)>
        Private Function realpath(path As String, resolved As IntPtr) As IntPtr
        End Function

        <DllImport("libc", EntryPoint:="free")>
        Private Sub free(p As IntPtr)
        End Sub

        Private Function ResolvePath(path As String) As String
            Try
                Dim p As IntPtr = realpath(path, IntPtr.Zero)
                If p = IntPtr.Zero Then Return Nothing
                Dim s As String = Marshal.PtrToStringAnsi(p)
                free(p)
                Return s
            Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
                Return Nothing
            End Try
        End Function

        Private Function ReadHex(file As String) As Integer
            Return Convert.ToInt32(System.IO.File.ReadAllText(file).Trim(), 16)
        End Function

        ' The interface's bus device as a Plug and Play id: PCI\VEN_v&DEV_d&SUBSYS_ssssvvvv&REV_r\address for a
        ' PCI device (read from sysfs), BUS\name for a device on another bus, Null for a virtual interface.
        Private Function PnpDeviceId(ifName As String) As String
            Dim dev As String = ResolvePath("/sys/class/net/" & ifName & "/device")
            If dev Is Nothing Then Return Nothing
            Dim dir As String = dev
            Do While dir IsNot Nothing AndAlso dir.StartsWith("/sys/devices/")
                Dim bus As String = ResolvePath(dir & "/subsystem")
                If bus IsNot Nothing AndAlso bus.EndsWith("/bus/pci") AndAlso System.IO.File.Exists(dir & "/vendor") Then
                    Return String.Format("PCI\VEN_{0:X4}&DEV_{1:X4}&SUBSYS_{2:X4}{3:X4}&REV_{4:X2}\{5}",
                        ReadHex(dir & "/vendor"), ReadHex(dir & "/device"),
                        ReadHex(dir & "/subsystem_device"), ReadHex(dir & "/subsystem_vendor"),
                        ReadHex(dir & "/revision"), Path.GetFileName(dir).ToUpperInvariant())
                End If
                dir = Path.GetDirectoryName(dir)
            Loop
            Dim devBus As String = ResolvePath(dev & "/subsystem")
            If devBus Is Nothing Then Return Nothing
            Return Path.GetFileName(devBus).ToUpperInvariant() & "\" & Path.GetFileName(dev).ToUpperInvariant()
        End Function

#End Region

#Region "Win32_Processor"

        ' CPUID leaf 1 EDX feature bits, by the names Linux gives them in /proc/cpuinfo.
        Private ReadOnly EdxFlagBits As String() = {
            "fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", "", "sep", "mtrr", "pge", "mca", "cmov",
            "pat", "pse36", "pn", "clflush", "", "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe"}

        ' One object per physical processor package, as WMI lists them.
        Private Function Processors() As List(Of ManagementBaseObject)
            Dim packages As New List(Of Dictionary(Of String, String))
            Dim seen As New HashSet(Of String)
            Dim current As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            ' Reading /proc/cpuinfo means this stub only answers on a system that has that file.
            ' Anywhere else the read throws, unlike WMI, which lists the processors.
            Dim lines As New List(Of String)(System.IO.File.ReadAllLines("/proc/cpuinfo"))
            lines.Add("")
            For Each line As String In lines
                If line.Trim() = "" Then
                    If current.Count > 0 Then
                        Dim pid As String = Nothing
                        If Not current.TryGetValue("physical id", pid) Then pid = "0"
                        If seen.Add(pid) Then packages.Add(current)
                        current = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    End If
                    Continue For
                End If
                Dim colon As Integer = line.IndexOf(":"c)
                If colon > 0 Then current(line.Substring(0, colon).Trim()) = line.Substring(colon + 1).Trim()
            Next

            Dim result As New List(Of ManagementBaseObject)
            For Each info As Dictionary(Of String, String) In packages
                ' Each processor object has only ProcessorId, whereas WMI's Win32_Processor also
                ' has Name, NumberOfCores, MaxClockSpeed and more, so asking this stub for any
                ' other property throws.
                result.Add(NewObject("ProcessorId", ProcessorId(info)))
            Next
            Return result
        End Function

        Private Function Field(info As Dictionary(Of String, String), key As String) As String
            Dim v As String = Nothing
            If info.TryGetValue(key, v) Then Return v
            Return Nothing
        End Function

        ' WMI's ProcessorId is CPUID leaf 1 EDX then EAX, as 16 hex digits. EAX (the signature) is rebuilt from
        ' family/model/stepping and EDX from the feature flags; Null where /proc/cpuinfo has no x86 signature.
        Private Function ProcessorId(info As Dictionary(Of String, String)) As String
            Dim family, model, stepping As Integer
            If Not Integer.TryParse(Field(info, "cpu family"), family) OrElse
               Not Integer.TryParse(Field(info, "model"), model) OrElse
               Not Integer.TryParse(Field(info, "stepping"), stepping) Then Return Nothing

            Dim baseFamily As Integer = Math.Min(family, 15)
            Dim extFamily As Integer = family - baseFamily
            Dim baseModel As Integer = model And &HF
            Dim extModel As Integer = If(baseFamily = 6 OrElse baseFamily = 15, model >> 4, 0)
            Dim eax As UInteger = CUInt((stepping And &HF) Or (baseModel << 4) Or (baseFamily << 8) Or (extModel << 16) Or (extFamily << 20))

            Dim flags As New HashSet(Of String)((If(Field(info, "flags"), "")).Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
            Dim edx As UInteger = 0
            For bit As Integer = 0 To 31
                If EdxFlagBits(bit) <> "" AndAlso flags.Contains(EdxFlagBits(bit)) Then edx = edx Or (1UI << bit)
            Next
            Return edx.ToString("X8") & eax.ToString("X8")
        End Function

#End Region

    End Module

End Namespace

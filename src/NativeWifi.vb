Imports System.ComponentModel
Imports System.Runtime.InteropServices

Namespace NativeWifi

    ''' <summary>
    ''' The Native Wifi API of wlanapi.dll: its functions, its structures laid out as the Windows
    ''' ones are, and the values that their names stand for.
    ''' </summary>
    Public Class Wlan

        ''' <summary>
        ''' Version 2 of the client API is requested when the session opens; the version the system
        ''' grants comes back through WlanOpenHandle's negotiatedVersion and is not kept.
        ''' </summary>
        Public Const WLAN_CLIENT_VERSION_VISTA As UInteger = 2
        ''' <summary>
        ''' wlan_intf_opcode_current_connection of WLAN_INTF_OPCODE.
        ''' </summary>
        Public Const WLAN_INTF_OPCODE_CURRENT_CONNECTION As Integer = 7

        ''' <summary>
        ''' Like the other Wlan functions, this returns its Win32 error code rather than setting the
        ''' thread's last error, which is why ThrowIfError takes the return value and no DllImport
        ''' here sets SetLastError.
        ''' </summary>
        <DllImport("wlanapi.dll")>
        Public Shared Function WlanOpenHandle(clientVersion As UInteger, pReserved As IntPtr, ByRef negotiatedVersion As UInteger, ByRef clientHandle As IntPtr) As Integer
        End Function

        <DllImport("wlanapi.dll")>
        Public Shared Function WlanCloseHandle(clientHandle As IntPtr, pReserved As IntPtr) As Integer
        End Function

        <DllImport("wlanapi.dll")>
        Public Shared Function WlanEnumInterfaces(clientHandle As IntPtr, pReserved As IntPtr, ByRef ppInterfaceList As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' ByRef Guid passes a pointer to the interface's GUID, as the native function expects; on
        ''' success ppData points at a buffer that the API owns, whose layout depends on opCode and
        ''' which must go back through WlanFreeMemory.
        ''' </summary>
        <DllImport("wlanapi.dll")>
        Public Shared Function WlanQueryInterface(clientHandle As IntPtr, ByRef interfaceGuid As Guid, opCode As Integer, pReserved As IntPtr, ByRef dataSize As Integer, ByRef ppData As IntPtr, ByRef wlanOpcodeValueType As Integer) As Integer
        End Function

        <DllImport("wlanapi.dll")>
        Public Shared Function WlanGetAvailableNetworkList(clientHandle As IntPtr, ByRef interfaceGuid As Guid, flags As WlanGetAvailableNetworkFlags, reservedPtr As IntPtr, ByRef availableNetworkListPtr As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' Both strings go out as null-terminated UTF-16, Nothing for allUserProfileSecurity passes
        ''' a null pointer, and the Boolean overwrite is sent as a 4-byte Win32 BOOL.
        ''' </summary>
        <DllImport("wlanapi.dll")>
        Public Shared Function WlanSetProfile(clientHandle As IntPtr, ByRef interfaceGuid As Guid, flags As Integer, <MarshalAs(UnmanagedType.LPWStr)> profileXml As String, <MarshalAs(UnmanagedType.LPWStr)> allUserProfileSecurity As String, overwrite As Boolean, pReserved As IntPtr, ByRef reasonCode As Integer) As Integer
        End Function

        <DllImport("wlanapi.dll")>
        Public Shared Function WlanConnect(clientHandle As IntPtr, ByRef interfaceGuid As Guid, ByRef connectionParameters As WlanConnectionParameters, pReserved As IntPtr) As Integer
        End Function

        <DllImport("wlanapi.dll")>
        Public Shared Function WlanDisconnect(clientHandle As IntPtr, ByRef interfaceGuid As Guid, pReserved As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' Releases buffers that the API allocated, such as the interface list, the network list
        ''' and query data; Marshal's own free functions are not used for them.
        ''' </summary>
        <DllImport("wlanapi.dll")>
        Public Shared Sub WlanFreeMemory(pMemory As IntPtr)
        End Sub

        ''' <summary>
        ''' Throws the Win32 error that a Wlan function returned, unless it is ERROR_SUCCESS.
        ''' </summary>
        Public Shared Sub ThrowIfError(win32ErrorCode As Integer)
            ' Win32Exception looks up the system message for the code, so the exception text
            ' describes the failure rather than showing only the number.
            If win32ErrorCode <> 0 Then Throw New Win32Exception(win32ErrorCode)
        End Sub

        ''' <summary>
        ''' This enum is based on Integer, so fields of this type take 4 bytes in the structures
        ''' below, as the native enum does.
        ''' </summary>
        Public Enum Dot11BssType
            Infrastructure = 1
            Independent = 2
            Any = 3
        End Enum

        Public Enum Dot11CipherAlgorithm As UInteger
            None = &H0
            WEP40 = &H1
            TKIP = &H2
            CCMP = &H4
            WEP104 = &H5
            WPA_UseGroup = &H100
            WEP = &H101
            ''' <summary>
            ''' The span from IHV_Start to IHV_End holds vendor-defined values; a value inside it
            ''' that matches no member converts to text as a plain number.
            ''' </summary>
            IHV_Start = &H80000000UI
            IHV_End = &HFFFFFFFFUI
        End Enum

        ''' <summary>
        ''' Any PHY value the API returns beyond ERP has no member here and shows as its number.
        ''' </summary>
        Public Enum Dot11PhyType As UInteger
            Unknown = 0
            FHSS = 1
            DSSS = 2
            IrBaseband = 3
            OFDM = 4
            HRDSSS = 5
            ERP = 6
            IHV_Start = &H80000000UI
            IHV_End = &HFFFFFFFFUI
        End Enum

        Public Enum Dot11AuthAlgorithm As UInteger
            IEEE80211_Open = 1
            IEEE80211_SharedKey = 2
            WPA = 3
            WPA_PSK = 4
            WPA_None = 5
            RSNA = 6
            RSNA_PSK = 7
            IHV_Start = &H80000000UI
            IHV_End = &HFFFFFFFFUI
        End Enum

        ''' <summary>
        ''' The flags combine with Or: passing both gives 3, and 0 asks for neither.
        ''' </summary>
        <Flags()>
        Public Enum WlanGetAvailableNetworkFlags
            IncludeAllAdhocProfiles = &H1
            IncludeAllManualHiddenProfiles = &H2
        End Enum

        ''' <summary>
        ''' DOT11_SSID: the length and the SSID in its fixed 32-byte buffer.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Structure Dot11Ssid
            ''' <summary>
            ''' Only the first SSIDLength bytes of SSID belong to the name. For a four-character
            ''' SSID, SSIDLength is 4 and the other 28 bytes are not part of it, so decoding must
            ''' cut the array to that length.
            ''' </summary>
            Public SSIDLength As UInteger
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)>
            Public SSID As Byte()
        End Structure

        ''' <summary>
        ''' WLAN_INTERFACE_INFO, one entry of WLAN_INTERFACE_INFO_LIST.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
        Public Structure WlanInterfaceInfo
            Public interfaceGuid As Guid
            ''' <summary>
            ''' ByValTStr with the Unicode CharSet is an inline buffer of 256 UTF-16 characters, or
            ''' 512 bytes. With the 16-byte GUID and the 4-byte state, the structure is 532 bytes.
            ''' </summary>
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)>
            Public interfaceDescription As String
            Public isState As Integer
        End Structure

        ''' <summary>
        ''' WLAN_AVAILABLE_NETWORK, one entry of WLAN_AVAILABLE_NETWORK_LIST.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
        Public Structure WlanAvailableNetwork
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)>
            Public profileName As String
            Public dot11Ssid As Dot11Ssid
            Public dot11BssType As Dot11BssType
            Public numberOfBssids As UInteger
            ''' <summary>
            ''' Boolean fields in these structures marshal as 4-byte Win32 BOOL values, which
            ''' matches the native layout; with them, the whole entry comes to 628 bytes, and
            ''' GetAvailableNetworkList steps through the list by that amount.
            ''' </summary>
            Public networkConnectable As Boolean
            Public wlanNotConnectableReason As UInteger
            Public numberOfPhyTypes As UInteger
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)>
            Public dot11PhyTypes As Dot11PhyType()
            Public morePhyTypes As Boolean
            ''' <summary>
            ''' This is a quality from 0 to 100, not a raw signal strength.
            ''' </summary>
            Public wlanSignalQuality As UInteger
            Public securityEnabled As Boolean
            Public dot11DefaultAuthAlgorithm As Dot11AuthAlgorithm
            Public dot11DefaultCipherAlgorithm As Dot11CipherAlgorithm
            Public flags As UInteger
            Public reserved As UInteger
        End Structure

        ''' <summary>
        ''' WLAN_ASSOCIATION_ATTRIBUTES of the current connection.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Structure WlanAssociationAttributes
            Public dot11Ssid As Dot11Ssid
            Public dot11BssType As Dot11BssType
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)>
            Public dot11Bssid As Byte()
            ''' <summary>
            ''' The 6-byte BSSID ends at offset 46, so sequential layout inserts 2 bytes of padding
            ''' here to put this UInteger on a 4-byte boundary, as the native structure does.
            ''' </summary>
            Public dot11PhyType As Dot11PhyType
            Public dot11PhyIndex As UInteger
            Public wlanSignalQuality As UInteger
            Public rxRate As UInteger
            Public txRate As UInteger
        End Structure

        ''' <summary>
        ''' WLAN_CONNECTION_ATTRIBUTES, up to its association attributes.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
        Public Structure WlanConnectionAttributes
            Public isState As Integer
            Public wlanConnectionMode As Integer
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)>
            Public profileName As String
            ''' <summary>
            ''' Native fields after the association attributes are not declared; PtrToStructure
            ''' reads only this structure's size from the start of the buffer, so those fields are
            ''' skipped.
            ''' </summary>
            Public wlanAssociationAttributes As WlanAssociationAttributes
        End Structure

        ''' <summary>
        ''' WLAN_CONNECTION_PARAMETERS for a connection with a profile
        ''' (wlan_connection_mode_profile, 0).
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Structure WlanConnectionParameters
            Public wlanConnectionMode As Integer
            ''' <summary>
            ''' The marshaler copies profile into a native UTF-16 string for the duration of the
            ''' WlanConnect call. Connect leaves the two pointer fields zero, so no SSID or BSSID
            ''' list is passed.
            ''' </summary>
            <MarshalAs(UnmanagedType.LPWStr)>
            Public profile As String
            Public dot11SsidPtr As IntPtr
            Public desiredBssidListPtr As IntPtr
            Public dot11BssType As Dot11BssType
            Public flags As UInteger
        End Structure

    End Class

    ''' <summary>
    ''' A client session of the Native Wifi API and the wireless interfaces it sees.
    ''' </summary>
    Public Class WlanClient

        ''' <summary>
        ''' This field is private, yet WlanInterface reads it directly because it is a nested class;
        ''' zero means no session was opened.
        ''' </summary>
        Private clientHandle As IntPtr

        Public Sub New()
            Dim negotiatedVersion As UInteger
            Wlan.ThrowIfError(Wlan.WlanOpenHandle(Wlan.WLAN_CLIENT_VERSION_VISTA, IntPtr.Zero, negotiatedVersion, clientHandle))
        End Sub

        ''' <summary>
        ''' The session closes only when the garbage collector finalizes this client, since there is
        ''' no Dispose. Each WlanInterface holds its client, so the handle stays open while any
        ''' interface from it is still reachable.
        ''' </summary>
        Protected Overrides Sub Finalize()
            ' The constructor may have failed before it had a handle.
            If clientHandle <> IntPtr.Zero Then Wlan.WlanCloseHandle(clientHandle, IntPtr.Zero)
            MyBase.Finalize()
        End Sub

        ''' <summary>
        ''' Each read enumerates the interfaces again and returns new WlanInterface objects, each
        ''' with a copy of the interface information as it stood at that moment.
        ''' </summary>
        Public ReadOnly Property Interfaces As WlanInterface()
            Get
                Dim listPtr As IntPtr
                Wlan.ThrowIfError(Wlan.WlanEnumInterfaces(clientHandle, IntPtr.Zero, listPtr))
                Try
                    ' WLAN_INTERFACE_INFO_LIST: the item count and the current index, then the items.
                    Dim count As Integer = Marshal.ReadInt32(listPtr)
                    Dim size As Integer = Marshal.SizeOf(GetType(Wlan.WlanInterfaceInfo))
                    ' With a count of 0, this declares result(-1), which is an empty array, and
                    ' the loop below does not run.
                    Dim result(count - 1) As WlanInterface
                    For i As Integer = 0 To count - 1
                        ' Items follow the 8-byte header one after another, each 532 bytes long,
                        ' so item 1 starts at listPtr + 8 + 532 = 540. Every copy is complete
                        ' before Finally frees the list.
                        Dim info As Wlan.WlanInterfaceInfo = Marshal.PtrToStructure(listPtr + 8 + i * size, GetType(Wlan.WlanInterfaceInfo))
                        result(i) = New WlanInterface(Me, info)
                    Next
                    Return result
                Finally
                    ' This also runs when reading an item throws, so the list is released on every
                    ' path after a successful WlanEnumInterfaces.
                    Wlan.WlanFreeMemory(listPtr)
                End Try
            End Get
        End Property

        Public Class WlanInterface

            ''' <summary>
            ''' Holding the client keeps it, and with it the open handle, reachable for as long as
            ''' this interface object is.
            ''' </summary>
            Private client As WlanClient
            Private info As Wlan.WlanInterfaceInfo

            Friend Sub New(client As WlanClient, info As Wlan.WlanInterfaceInfo)
                Me.client = client
                Me.info = info
            End Sub

            ''' <summary>
            ''' The attributes of the current connection. Throws when the interface has none.
            ''' </summary>
            Public ReadOnly Property CurrentConnection As Wlan.WlanConnectionAttributes
                Get
                    Dim dataSize As Integer
                    Dim dataPtr As IntPtr
                    Dim valueType As Integer
                    ' The API fills in dataSize and valueType, but they are not used; the size
                    ' read comes from the structure's declaration instead.
                    Wlan.ThrowIfError(Wlan.WlanQueryInterface(client.clientHandle, info.interfaceGuid, Wlan.WLAN_INTF_OPCODE_CURRENT_CONNECTION, IntPtr.Zero, dataSize, dataPtr, valueType))
                    Try
                        ' PtrToStructure copies the attributes, including the profile name, into
                        ' managed memory, which is why freeing the buffer afterwards in Finally is
                        ' allowed.
                        Return Marshal.PtrToStructure(dataPtr, GetType(Wlan.WlanConnectionAttributes))
                    Finally
                        Wlan.WlanFreeMemory(dataPtr)
                    End Try
                End Get
            End Property

            Public Function GetAvailableNetworkList(flags As Wlan.WlanGetAvailableNetworkFlags) As Wlan.WlanAvailableNetwork()
                Dim listPtr As IntPtr
                Wlan.ThrowIfError(Wlan.WlanGetAvailableNetworkList(client.clientHandle, info.interfaceGuid, flags, IntPtr.Zero, listPtr))
                Try
                    ' WLAN_AVAILABLE_NETWORK_LIST: the item count and the current index, then the items.
                    Dim count As Integer = Marshal.ReadInt32(listPtr)
                    Dim size As Integer = Marshal.SizeOf(GetType(Wlan.WlanAvailableNetwork))
                    Dim result(count - 1) As Wlan.WlanAvailableNetwork
                    For i As Integer = 0 To count - 1
                        ' Entries lie 628 bytes apart after the 8-byte header, so the third entry,
                        ' i = 2, starts at listPtr + 8 + 1256 = 1264.
                        result(i) = Marshal.PtrToStructure(listPtr + 8 + i * size, GetType(Wlan.WlanAvailableNetwork))
                    Next
                    Return result
                Finally
                    Wlan.WlanFreeMemory(listPtr)
                End Try
            End Function

            ''' <summary>
            ''' Keeps a profile (WLANProfile XML) for this interface, replacing one of the same name.
            ''' </summary>
            Public Sub SetProfile(profileXml As String)
                Dim reasonCode As Integer
                ' Flags 0 and a null security string leave the profile with the API's default
                ' security, and overwrite True replaces a profile of the same name. When the API
                ' rejects the XML it fills reasonCode, which is not passed on, so the caller sees
                ' only the Win32 error.
                Wlan.ThrowIfError(Wlan.WlanSetProfile(client.clientHandle, info.interfaceGuid, 0, profileXml, Nothing, True, IntPtr.Zero, reasonCode))
            End Sub

            ''' <summary>
            ''' Connects with a kept profile.
            ''' </summary>
            Public Sub Connect(bssType As Wlan.Dot11BssType, profile As String)
                ' Mode 0 connects with the profile named by profile, which must be one kept for
                ' this interface, for example by SetProfile.
                Dim parameters As New Wlan.WlanConnectionParameters With {.wlanConnectionMode = 0, .profile = profile, .dot11BssType = bssType}
                ' Success means the API accepted the request; the connection completes afterwards,
                ' so CurrentConnection may still throw right after this returns.
                Wlan.ThrowIfError(Wlan.WlanConnect(client.clientHandle, info.interfaceGuid, parameters, IntPtr.Zero))
            End Sub

            Public Sub Disconnect()
                ' This ends the interface's current connection only; the profiles kept for the
                ' interface stay.
                Wlan.ThrowIfError(Wlan.WlanDisconnect(client.clientHandle, info.interfaceGuid, IntPtr.Zero))
            End Sub

        End Class

    End Class

End Namespace

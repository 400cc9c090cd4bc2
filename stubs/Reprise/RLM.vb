' Stand-in for the Reprise RLM SDK's .NET wrapper (Reprise.RLM), which no package registry serves.
' It stands for the licence server, so every checkout is refused; handles, licences, error text and
' the Ethernet host id are real. Only the members that TorleRo's Manager calls are here.
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports System.Text

Public Class RLM
    Public Const RLM_MAX_HOSTID_STRING As Integer = 79
    Public Const RLM_HOSTID_ETHER As Integer = 1
    Public Const RLM_ERRSTRING_MAX As Integer = 511
    Private Const RLM_EH_NOHANDLE As Integer = -101
    Private Const RLM_EH_NOHOSTID As Integer = -102
    Private Const RLM_EL_REFUSED As Integer = -1

    Private Class License
        Public Owner As IntPtr
        Public Product As String
        Public Version As String
        ' Unmanaged copies of the text handed out for this licence, freed with it.
        Public Texts As New List(Of IntPtr)
    End Class

    Private Shared nLastId As Integer = 0
    Private Shared ReadOnly oHandles As New Dictionary(Of IntPtr, String)
    Private Shared ReadOnly oLicenses As New Dictionary(Of IntPtr, License)

    Private Shared Function NewId() As IntPtr
        nLastId += 1
        Return New IntPtr(nLastId)
    End Function

    ''' <summary>
    ''' Opens a handle on the licence location (a file or port@host list).
    ''' </summary>
    Public Shared Function rlm_init(ByVal sLocation As String, ByVal sPath As String, ByVal sAppName As String) As IntPtr
        Dim nHandle As IntPtr = NewId()
        oHandles.Add(nHandle, sLocation)
        Return nHandle
    End Function

    Public Shared Function rlm_stat(ByVal nHandle As IntPtr) As Integer
        If oHandles.ContainsKey(nHandle) Then Return 0
        Return RLM_EH_NOHANDLE
    End Function

    ''' <summary>
    ''' Closes the handle and frees every licence taken through it.
    ''' </summary>
    Public Shared Sub rlm_close(ByVal nHandle As IntPtr)
        For Each nLicense As IntPtr In oLicenses.Keys.ToList()
            If oLicenses(nLicense).Owner = nHandle Then rlm_checkin(nLicense)
        Next
        oHandles.Remove(nHandle)
    End Sub

    ''' <summary>
    ''' The licence server grants nothing: the licence returned is always refused.
    ''' </summary>
    Public Shared Function rlm_checkout(ByVal nHandle As IntPtr, ByVal sProduct As String, ByVal sVersion As String, ByVal nCount As Integer) As IntPtr
        Dim nLicense As IntPtr = NewId()
        oLicenses.Add(nLicense, New License With {.Owner = nHandle, .Product = sProduct, .Version = sVersion})
        Return nLicense
    End Function

    Public Shared Function rlm_checkin(ByVal nLicense As IntPtr) As Integer
        Dim oLicense As License = Nothing
        If Not oLicenses.TryGetValue(nLicense, oLicense) Then Return RLM_EH_NOHANDLE
        oLicense.Texts.ForEach(AddressOf Marshal.FreeHGlobal)
        oLicenses.Remove(nLicense)
        Return 0
    End Function

    Public Shared Function rlm_license_stat(ByVal nLicense As IntPtr) As Integer
        Return RLM_EL_REFUSED
    End Function

    Public Shared Function rlm_license_exp_days(ByVal nLicense As IntPtr) As Integer
        Return 0
    End Function

    ' A refused licence has no expiry, contract or host id.
    Public Shared Function rlm_license_exp(ByVal nLicense As IntPtr) As IntPtr
        Return IntPtr.Zero
    End Function

    Public Shared Function rlm_license_contract(ByVal nLicense As IntPtr) As IntPtr
        Return IntPtr.Zero
    End Function

    Public Shared Function rlm_license_hostid(ByVal nLicense As IntPtr) As IntPtr
        Return IntPtr.Zero
    End Function

    Public Shared Function rlm_license_roaming(ByVal nLicense As IntPtr) As Integer
        Return 0
    End Function

    Public Shared Function rlm_license_ver(ByVal nLicense As IntPtr) As IntPtr
        Dim oLicense As License = Nothing
        If Not oLicenses.TryGetValue(nLicense, oLicense) Then Return IntPtr.Zero
        Return KeepText(oLicense, oLicense.Version)
    End Function

    ''' <summary>
    ''' Writes why the licence was refused into buf, zero-terminated, and returns that text.
    ''' </summary>
    Public Shared Function rlm_errstring(ByVal nLicense As IntPtr, ByVal nHandle As IntPtr, ByVal buf As Byte()) As IntPtr
        Dim oLicense As License = Nothing
        If Not oLicenses.TryGetValue(nLicense, oLicense) Then Return IntPtr.Zero
        Dim sLocation As String = ""
        oHandles.TryGetValue(nHandle, sLocation)
        Dim sReason As String = "no license for product " & oLicense.Product & " version " & oLicense.Version & _
            " at " & sLocation & " (this stand-in for the license server grants none)"
        Return KeepText(oLicense, WriteText(sReason, buf))
    End Function

    ''' <summary>
    ''' Writes this machine's first Ethernet address into buf as hex text, zero-terminated.
    ''' </summary>
    Public Shared Function rlm_hostid(ByVal nHandle As IntPtr, ByVal nType As Integer, ByVal buf As Byte()) As Integer
        If nType <> RLM_HOSTID_ETHER Then Return RLM_EH_NOHOSTID
        For Each oNic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            Dim sAddress As String = oNic.GetPhysicalAddress().ToString()
            If oNic.NetworkInterfaceType = NetworkInterfaceType.Ethernet AndAlso sAddress <> "" Then
                WriteText(sAddress, buf)
                Return 0
            End If
        Next
        Return RLM_EH_NOHOSTID
    End Function

    Public Shared Function marshalToString(ByVal nText As IntPtr) As String
        If nText = IntPtr.Zero Then Return ""
        Return Marshal.PtrToStringAnsi(nText)
    End Function

    ''' <summary>
    ''' Writes as much of the text as fits, with a terminating zero, and returns what was written.
    ''' </summary>
    Private Shared Function WriteText(ByVal sText As String, ByVal buf As Byte()) As String
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(sText)
        Dim nLength As Integer = Math.Min(bytes.Length, buf.Length - 1)
        Array.Copy(bytes, buf, nLength)
        buf(nLength) = 0
        Return Encoding.ASCII.GetString(bytes, 0, nLength)
    End Function

    Private Shared Function KeepText(ByVal oLicense As License, ByVal sText As String) As IntPtr
        Dim nText As IntPtr = Marshal.StringToHGlobalAnsi(sText)
        oLicense.Texts.Add(nText)
        Return nText
    End Function
End Class

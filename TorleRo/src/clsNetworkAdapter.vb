' Works with the machine's Ethernet and Wi-Fi adapters for license host IDs. It lists them as name
' and MAC pairs, checks whether a given MAC belongs to one of them, and chooses one adapter's MAC
' by a keyword score. Each shared function queries NetworkInterface.GetAllNetworkInterfaces afresh
' on every call. MACs are handled in PhysicalAddress.ToString form, which is uppercase hex digits
' with no separators.
Imports System
Imports System.Collections.Generic
Imports System.Net.NetworkInformation

Public Class clsNetworkAdapter
    Private _sName As String = ""
    Private _sMacAddress As String = ""
    Public Sub New(ByVal sName As String, ByVal sMacAddress As String)
        Name = sName
        MacAddress = sMacAddress
    End Sub

    Public Property Name() As String
        Get
            Return _sName
        End Get
        Set(ByVal value As String)
            _sName = value
        End Set
    End Property

    Public Property MacAddress() As String
        Get
            Return _sMacAddress
        End Get
        Set(ByVal value As String)
            _sMacAddress = value
        End Set
    End Property


#Region "Shared"
    ''' <summary>
    ''' Skips adapters with an empty address, any type other than Ethernet or Wi-Fi, and names
    ''' containing "bluetooth"; this Bluetooth test reads the name, whereas GetHostID reads the
    ''' description.
    ''' </summary>
    Public Shared Function GetNetworkAdapters() As List(Of clsNetworkAdapter)
        Dim oList As New List(Of clsNetworkAdapter)
        Dim oInterface As NetworkInterface
        For Each oInterface In NetworkInterface.GetAllNetworkInterfaces
            If oInterface.GetPhysicalAddress.ToString <> "" Then
                If oInterface.NetworkInterfaceType = NetworkInterfaceType.Ethernet OrElse _
                    oInterface.NetworkInterfaceType = NetworkInterfaceType.Wireless80211 Then
                    If oInterface.Name.ToLower.Contains("bluetooth") = False Then
                        oList.Add(New clsNetworkAdapter(oInterface.Name, oInterface.GetPhysicalAddress.ToString))
                    End If
                End If
            End If
        Next
        Return oList
    End Function

    ''' <summary>
    ''' Uses the same type and name filters as GetNetworkAdapters and an exact, case-sensitive
    ''' comparison, so a MAC written with dashes or lowercase letters does not match.
    ''' </summary>
    Public Shared Function IsHostIDValid(ByVal sHostId As String) As Boolean
        For Each oInterface As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
            If oInterface.Name.ToLower.Contains("bluetooth") = False Then
                If oInterface.NetworkInterfaceType = NetworkInterfaceType.Ethernet OrElse _
                    oInterface.NetworkInterfaceType = NetworkInterfaceType.Wireless80211 Then
                    If oInterface.GetPhysicalAddress.ToString = sHostId Then Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Scores each Ethernet or Wi-Fi adapter by keywords in its name and description and returns
    ''' the MAC of the highest score. For example, "Local Area Connection" described as "Intel(R)
    ''' Gigabit Network Connection" scores 20 + 5 + 5 + 5 = 35, while any description containing
    ''' "virtual" costs 10.
    ''' </summary>
    Public Shared Function GetHostID() As String
        Dim nicList As New List(Of ScoredNic)
        For Each n As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            If (n.NetworkInterfaceType = NetworkInterfaceType.Ethernet) OrElse (n.NetworkInterfaceType = NetworkInterfaceType.Wireless80211) Then
                nicList.Add(New ScoredNic(n))
            End If
        Next

        Dim sName As String
        Dim sDesc As String
        For Each n As ScoredNic In nicList
            sName = n.Nic.Name.ToLower()
            sDesc = n.Nic.Description.ToLower()

            If (sDesc.Contains("bluetooth")) Then n.Scores -= 10
            If (sDesc.Contains("virtual")) Then n.Scores -= 10
            If (sDesc.Contains("isatap")) Then n.Scores -= 10
            If (sDesc.Contains("tunneling")) Then n.Scores -= 10
            If (sDesc.Contains("intel")) Then n.Scores += 5

            If (sName.Contains("local area connection")) Then n.Scores += 20
            If (sDesc.Contains("gigabit")) Then n.Scores += 5
            If (sDesc.Contains("connection")) Then n.Scores += 5
        Next

        ' The comparer sorts ascending, so the best score ends up last; List.Sort is not stable,
        ' so which of two equally scored adapters wins is not fixed.
        nicList.Sort(New NicComparer())

        Dim winner As NetworkInterface = nicList.Item(nicList.Count - 1).Nic
        Return winner.GetPhysicalAddress().ToString()
    End Function

    ''' <summary>
    ''' Orders ScoredNic entries by Scores alone, lowest first.
    ''' </summary>
    Private Class NicComparer
        Implements IComparer(Of ScoredNic)
        Public Function Compare(ByVal x As ScoredNic, ByVal y As ScoredNic) As Integer Implements IComparer(Of ScoredNic).Compare
            Return x.Scores.CompareTo(y.Scores)
        End Function
    End Class
    Private Class ScoredNic
        Public Nic As NetworkInterface
        Public Scores As Double = 0
        Public Sub New(ByVal oNic As NetworkInterface)
            Nic = oNic
        End Sub
    End Class
#End Region

End Class

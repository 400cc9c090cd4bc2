Imports System.IO
Imports System.Net.NetworkInformation

' The RLM stand-in keeps its handles in plain collections, and the form needs one UI thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Every checkout through Reprise.RLM is refused, so these tests follow Manager's refusal paths and
''' match the reason text that rlm_errstring builds.
''' </summary>
Public Class ManagerTests
    ''' <summary>
    ''' rlm_errstring writes "product X version Y", so Product and Version are what the error
    ''' assertions look for.
    ''' </summary>
    Private Const Product As String = "dalrorel"
    Private Const Version As String = "2.5"

    <Fact>
    Public Sub CheckSingleLicense_NeedsTheFileThenIsRefusedWithTheServersReason()
        Dim nDays As Integer, sExpires As String = "", sKey As String = "", sError As String = ""
        ' GetTempFileName creates an empty file, so this path exists and the ".missing" path does
        ' not; the missing file is expected to fail before any checkout, and the existing one to
        ' reach a refused checkout.
        Dim sFile As String = Path.GetTempFileName()
        Try
            Assert.False(Manager.CheckSingleLicense(sFile & ".missing", Product, Version, nDays, sExpires, sKey, sError))
            Assert.Equal("No license file", sError)

            Assert.False(Manager.CheckSingleLicense(sFile, Product, Version, nDays, sExpires, sKey, sError))
            Assert.StartsWith("Checkout failed; ", sError)
            Assert.Contains("product " & Product & " version " & Version, sError)
        Finally
            ' The temp file is deleted even when an assertion fails.
            File.Delete(sFile)
        End Try
    End Sub

    <Fact>
    Public Sub GetSingleLicenseInformation_RefusedGivesNothing()
        ' bGranted starts True so the test shows that the call writes False.
        Dim bGranted As Boolean = True
        Assert.Null(Manager.GetSingleLicenseInformation("5053@localhost", Manager.LicenseTypes.Single, Product, Version, bGranted))
        Assert.False(bGranted)
    End Sub

    <Fact>
    Public Sub FloatingLicense_RefusedCheckoutGivesZeroAndTheReason()
        ' rlm_init accepts any location and hands back a new handle without contacting a server.
        Dim nHandle As IntPtr = Manager.GetRlmHandle("5053@localhost", "")
        Dim nDays As Integer = -1, sExpires As String = "unset", sKey As String = "unset", sError As String = ""
        ' rlm_checkout issues a licence id, but its status is always refused, so Manager is
        ' expected to return IntPtr.Zero.
        Dim nLicense As IntPtr = Manager.CheckOutFloatingLicense(nHandle, Product, Version, nDays, sExpires, sKey, sError)
        Assert.Equal(IntPtr.Zero, nLicense)
        Assert.Contains("product " & Product & " version " & Version, sError)
        ' Refusal leaves the outputs as they were.
        Assert.Equal(-1, nDays)
        Assert.Equal("unset", sExpires)

        Dim bGranted As Boolean = True, bBorrowed As Boolean = True
        Assert.Null(Manager.GetFloatingLicenseInformation(nLicense, Manager.LicenseTypes.Network, Product, Version, bGranted, bBorrowed))
        Assert.False(bGranted)
        ' rlm_checkin returns RLM_EH_NOHANDLE for an id it never issued, such as Zero, so the
        ' check-in is expected to fail.
        Assert.False(Manager.CheckInFloatingLicense(nLicense, Product, Version, sError))
        Manager.CloseHandle(nHandle)
        ' A closed handle no longer checks anything out.
        Assert.Equal(IntPtr.Zero, Manager.CheckOutFloatingLicense(nHandle, Product, Version, nDays, sExpires, sKey, sError))
    End Sub

    <Fact>
    Public Sub CheckOutRoamingLicense_ReturnsTheBorrowToolsAnswer()
        ' The borrow tool echoes its arguments as server, days and version, so each assertion
        ' shows that one argument arrived; the server holds a double quote to test its removal.
        Dim sOutput As String = Manager.CheckOutRoamingLicense("5053@lic""host", Product, Version, 14, "")
        Assert.Contains("refused", sOutput)
        ' Quotes are stripped from the server before it is passed on.
        Assert.Contains("5053@lichost", sOutput)
        Assert.Contains(" 14 days", sOutput)
        Assert.Contains("version " & Version, sOutput)
    End Sub

    <Fact>
    Public Sub GetHostID_IsAValidAdapterAddress()
        Dim sHostID As String = Manager.GetHostID()
        ' The host id must be one of the MACs that GetNetworkAdapters lists.
        Assert.Contains(sHostID, clsNetworkAdapter.GetNetworkAdapters().Select(Function(a) a.MacAddress))
        Assert.True(clsNetworkAdapter.IsHostIDValid(sHostID))
        ' Six two-character pairs joined by dashes give a form such as "00-11-22-AA-BB-CC", which
        ' IsHostIDValid must reject because it compares against bare hex.
        Dim sDashed As String = String.Join("-", Enumerable.Range(0, 6).Select(Function(i) sHostID.Substring(2 * i, 2)))
        Assert.False(clsNetworkAdapter.IsHostIDValid(sDashed))
    End Sub

    <Fact>
    Public Sub GetHostIDFromRlm_IsAnEthernetAddress()
        Dim nHandle As IntPtr = Manager.GetRlmHandle("5053@localhost", "")
        ' This overload reads rlm_hostid, which returns the first Ethernet adapter with an
        ' address, so the check below looks only at Ethernet adapters, not Wi-Fi.
        Dim sHostID As String = Manager.GetHostID(nHandle)
        Manager.CloseHandle(nHandle)
        Assert.Contains(sHostID, NetworkInterface.GetAllNetworkInterfaces() _
            .Where(Function(n) n.NetworkInterfaceType = NetworkInterfaceType.Ethernet) _
            .Select(Function(n) n.GetPhysicalAddress().ToString()))
    End Sub

    <Fact>
    Public Sub GetLicenseDataFolder_IsUnderTheApplicationDataFolder()
        ' GetApplicationDataFolder already ends in a separator, so the subfolder is added by plain
        ' concatenation.
        Assert.Equal(BrimevioFileIO.clsPaths.GetApplicationDataFolder() & "Licenses\Network\", Manager.GetLicenseDataFolder(Manager.LicenseTypes.Network))
    End Sub

    <Fact>
    Public Sub SetEnvironmentVariableEx_SetsThisProcesssVariable()
        ' A new Guid makes the value unique, so a variable left by an earlier run cannot make the
        ' test pass.
        Dim sValue As String = "5053@" & Guid.NewGuid().ToString()
        Assert.True(Manager.SetEnvironmentVariableEx("TORLERO_TEST_LICENSE", sValue))
        Assert.Equal(sValue, Environment.GetEnvironmentVariable("TORLERO_TEST_LICENSE"))
    End Sub

    <Fact>
    Public Sub GetLicenseAttributes_LeavesHostIDOutOfTheNetworkSummary()
        Dim nHandle As IntPtr = Manager.GetRlmHandle("5053@localhost", "")
        ' Calling rlm_checkout directly gives a licence id whose attributes can be read even
        ' though it is refused; rlm_license_hostid returns Zero, so the host id line is empty.
        Dim nLicense As IntPtr = Reprise.RLM.rlm_checkout(nHandle, Product, Version, 1)
        Dim oSingle As clsLicenseInformation = Manager.GetLicenseAttributes(nLicense, Product, Manager.LicenseTypes.Single)
        Dim oNetwork As clsLicenseInformation = Manager.GetLicenseAttributes(nLicense, Product, Manager.LicenseTypes.Network)
        ' CloseHandle comes after both reads because rlm_close checks in the handle's licences and
        ' frees their unmanaged text.
        Manager.CloseHandle(nHandle)
        Assert.StartsWith("Attributes of " & Product & vbCrLf & " License type: Single", oSingle.SummaryText)
        Assert.Contains(" Max version: " & Version, oSingle.SummaryText)
        Assert.Contains(" HostID: ", oSingle.SummaryText)
        Assert.Contains(" License type: Network", oNetwork.SummaryText)
        Assert.DoesNotContain("HostID", oNetwork.SummaryText)
    End Sub

    <Fact>
    Public Sub ParseURLCharacters_EscapesTheMailBodyButKeepsItsEscapes()
        ' A space becomes %20, = becomes %3D, é becomes its UTF-8 bytes %C3%A9, %26 and %0A stay
        ' as they are, and the final % has no two hex digits after it, so it becomes %25.
        Assert.Equal("Customer%20%3D%20A%26B%0ASerial%20%3D%201234567890%0AHost%C3%A9%25",
                     BrimevioFileIO.clsPaths.ParseURLCharacters("Customer = A%26B%0ASerial = 1234567890%0AHosté%", True, True))
        ' Each flag works alone: without bEncodeSpaces the space stays and = is escaped; without
        ' bEncodeSpecialCharacters only the space changes.
        Assert.Equal("a b%3D", BrimevioFileIO.clsPaths.ParseURLCharacters("a b=", False, True))
        Assert.Equal("a%20b=", BrimevioFileIO.clsPaths.ParseURLCharacters("a b=", True, False))
    End Sub
End Class

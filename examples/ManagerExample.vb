' Prints what TorleRo's Manager gives for a licence file, product, version and server.
' Usage: ManagerExample.exe LICENSEFILE PRODUCT VERSION SERVER
Imports TorleRo

Module ManagerExample
    Function Main(ByVal args As String()) As Integer
        ' Fewer than four arguments prints the usage and exits with 2; any arguments after the
        ' fourth are ignored.
        If args.Length < 4 Then
            Console.WriteLine("usage: ManagerExample LICENSEFILE PRODUCT VERSION SERVER")
            Return 2
        End If
        Dim sFile As String = args(0), sProduct As String = args(1), sVersion As String = args(2), sServer As String = args(3)

        Console.WriteLine("Host id: " & Manager.GetHostID())
        ' Enum.GetValues yields each LicenseTypes member, so one folder line is printed per
        ' licence type.
        For Each nType As Manager.LicenseTypes In [Enum].GetValues(GetType(Manager.LicenseTypes))
            Console.WriteLine("License folder (" & nType.ToString & "): " & Manager.GetLicenseDataFolder(nType))
        Next

        Dim nDaysLeft As Integer, sExpires As String = "", sKey As String = "", sError As String = ""
        Dim bGranted As Boolean = Manager.CheckSingleLicense(sFile, sProduct, sVersion, nDaysLeft, sExpires, sKey, sError)
        Console.WriteLine("CheckSingleLicense: " & bGranted & If(bGranted, ", expires " & sExpires & ", " & nDaysLeft & " days left", ", " & sError))

        ' bGranted is reused as this call's flag and printed after it, while SummaryText is shown
        ' only when an object comes back.
        Dim oInfo As clsLicenseInformation = Manager.GetSingleLicenseInformation(sFile, Manager.LicenseTypes.Single, sProduct, sVersion, bGranted)
        Console.WriteLine("GetSingleLicenseInformation: granted " & bGranted & If(oInfo Is Nothing, "", vbCrLf & oInfo.SummaryText))

        Console.Write("CheckOutRoamingLicense (7 days): " & Manager.CheckOutRoamingLicense(sServer, sProduct, sVersion, 7, sError))

        ' The variable is read back through Environment to show the value this process now sees.
        Dim bSet As Boolean = Manager.SetEnvironmentVariableEx("RLM_LICENSE", sServer)
        Console.WriteLine("SetEnvironmentVariableEx RLM_LICENSE: " & bSet & ", now " & Environment.GetEnvironmentVariable("RLM_LICENSE"))
        ' The exit code is 0 whether or not a licence was granted; only a short argument list
        ' gives 2.
        Return 0
    End Function
End Module

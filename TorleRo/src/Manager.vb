' Wraps the RLM license SDK: it opens RLM handles, checks licenses out and in, and copies expiry,
' activation key, version and host ID into clsLicenseInformation. Single-machine checks open,
' check out, read, check in and close all within one call. Floating checks use a handle the caller
' opened with GetRlmHandle and return a license the caller keeps until CheckInFloatingLicense and
' CloseHandle. Roaming borrows run an external BorrowLicense.exe, and host IDs come either from
' RLM or from adapter scoring in clsNetworkAdapter.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Security
Imports System.Security.Permissions
Imports BrimevioFileIO
Imports Reprise
Imports Reprise.RLM

Public Class Manager
    ''' <summary>
    ''' Values run None = -1, Trial = 0, Single = 1, Network = 2; the member name from ToString
    ''' labels the summary text and names the per-type license data folder.
    ''' </summary>
    Public Enum LicenseTypes
        None = -1
        Trial
        [Single]
        [Network]
    End Enum

    Public Const SerialNumberMinValue As Long = 1000000000
    Public Const SerialNumberMaxValue As Long = 9999999999

    ''' <summary>
    ''' Declare Auto lets the runtime pick the ANSI or Unicode kernel32 entry point, and the
    ''' variable is set for the current process only.
    ''' </summary>
    Public Declare Auto Function SetEnvironmentVariable Lib "kernel32" (ByVal lpName As String, ByVal lpValue As String) As Boolean

    ''' <summary>
    ''' Demands .NET write permission for this one variable before the native call; a denied demand
    ''' yields False, as does a False return from kernel32.
    ''' </summary>
    Shared Function SetEnvironmentVariableEx(ByVal environmentVariable As String, ByVal variableValue As String) As Boolean
        Try
            Dim MyEnvPermObj As New EnvironmentPermission(EnvironmentPermissionAccess.Write, environmentVariable)
            MyEnvPermObj.Demand()
            Return SetEnvironmentVariable(environmentVariable, variableValue)
        Catch e As SecurityException
            Return False
        End Try
    End Function

#Region "Non-Floating"
    ''' <summary>
    ''' Opens its own RLM handle and checks out one unit, then copies days left, expiry and
    ''' activation key into the ByRef outputs. It then checks the license back in and closes the
    ''' handle, so nothing stays held after the call. A missing file returns False with "No license
    ''' file" before RLM is touched.
    ''' </summary>
    Public Shared Function CheckSingleLicense(ByVal sLicenseFileLocation As String, ByVal sProduct As String, ByVal sVersion As String, ByRef nDaysLeft As Integer, ByRef sExpires As String, ByRef sActivationKey As String, ByRef sErrorText As String) As Boolean
        If File.Exists(sLicenseFileLocation) = False Then
            sErrorText = "No license file"
            Return False
        End If

        Dim bResult As Boolean
        Dim nRlmHandle As IntPtr = GetRlmHandle(sLicenseFileLocation, "")
        ' A nonzero handle status means rlm_init could not use the location, so no checkout is
        ' tried.
        If GetRlmStat(nRlmHandle) <> 0 Then Return False

        Dim lic As IntPtr = CheckOut(nRlmHandle, sProduct, sVersion, 1, sErrorText)
        If lic <> IntPtr.Zero Then
            bResult = True
            ' Values are copied into managed strings while the license is still checked out,
            ' before rlm_checkin hands it back.
            nDaysLeft = rlm_license_exp_days(lic)
            sExpires = marshalToString(rlm_license_exp(lic))
            sActivationKey = marshalToString(rlm_license_contract(lic))
            rlm_checkin(lic)
        Else
            bResult = False
        End If
        ' The handle is closed whether or not the checkout was granted.
        rlm_close(nRlmHandle)
        Return bResult
    End Function

    ''' <summary>
    ''' Releases a license returned by CheckOutFloatingLicense; product, version and error text are
    ''' not used, and a zero pointer returns the default False without calling RLM.
    ''' </summary>
    Public Shared Function CheckInFloatingLicense(ByVal nLicense As IntPtr, ByVal sProduct As String, ByVal sVersion As String, ByRef sErrorText As String) As Boolean
        If nLicense <> IntPtr.Zero Then
            rlm_checkin(nLicense)
            Return True
        End If
    End Function

#End Region

#Region "Floating (run as network license)"
    ''' <summary>
    ''' Checks out one unit on a handle the caller opened and still owns. On success the license
    ''' stays checked out and must later go to CheckInFloatingLicense before the handle is closed. A
    ''' bad handle status or a denied checkout returns IntPtr.Zero and leaves days, expiry and key
    ''' unchanged.
    ''' </summary>
    Public Shared Function CheckOutFloatingLicense(ByVal nHandle As IntPtr, ByVal sProduct As String, ByVal sVersion As String, ByRef nDaysLeft As Integer, ByRef sExpires As String, ByRef sActivationKey As String, ByRef sErrorText As String) As IntPtr
        If GetRlmStat(nHandle) <> 0 Then Return IntPtr.Zero

        Dim nLicense As IntPtr = CheckOut(nHandle, sProduct, sVersion, 1, sErrorText)
        If nLicense <> IntPtr.Zero Then
            nDaysLeft = rlm_license_exp_days(nLicense)
            sExpires = marshalToString(rlm_license_exp(nLicense))
            sActivationKey = marshalToString(rlm_license_contract(nLicense))
        End If
        Return nLicense
    End Function

#End Region

#Region "RLM SDK Wrapper Functions"
    ''' <summary>
    ''' Runs BorrowLicense.exe from the executing assembly's folder with server, days and version as
    ''' quoted arguments, and returns whatever the tool writes to standard output. Output is read to
    ''' the end before WaitForExit, so a child that fills the redirected pipe cannot block while
    ''' this process waits on it.
    ''' </summary>
    Public Shared Function CheckOutRoamingLicense(ByVal sServer As String, ByVal sProduct As String, ByVal sVersion As String, ByVal nDaysToRoam As Integer, ByRef sErrorText As String) As String


        Dim oProcess As New Process
        oProcess.StartInfo.UseShellExecute = False
        oProcess.StartInfo.RedirectStandardOutput = True
        Dim sAppFolder As String = BrimevioFileIO.clsPaths.GetExecutingAssemblyFolder()
        Dim sDays As String = Convert.ToString(nDaysToRoam)
        oProcess.StartInfo.FileName = sAppFolder & "BorrowLicense.exe"
        oProcess.StartInfo.Arguments = QuoteArgument(sServer) & " " & QuoteArgument(sDays) & " " & QuoteArgument(sVersion)
        oProcess.Start()

        Dim strOutput As String
        strOutput = oProcess.StandardOutput.ReadToEnd()

        oProcess.WaitForExit()

        Return strOutput
    End Function

    ''' <summary>
    ''' Strips embedded double quotes and wraps the value in quotes so it reaches the tool as one
    ''' argument: ab"c becomes "abc", and Nothing becomes an empty quoted pair.
    ''' </summary>
    Private Shared Function QuoteArgument(ByVal sValue As String) As String
        Dim sClean As String = If(sValue, "").Replace("""", "")
        Return """" & sClean & """"
    End Function

    ''' <summary>
    ''' Calls rlm_checkout directly rather than CheckOut, so a denial sets no error text and is
    ''' reported only by bLicenseGranted and a Nothing result.
    ''' </summary>
    Public Shared Function GetSingleLicenseInformation(ByVal sLicenseFileLocation As String, ByVal nLicenseType As LicenseTypes, ByVal sProduct As String, ByVal sVersion As String, ByRef bLicenseGranted As Boolean) As clsLicenseInformation
        Dim nRlmHandle As IntPtr = GetRlmHandle(sLicenseFileLocation, "")
        Dim nLicense As IntPtr = rlm_checkout(nRlmHandle, sProduct, sVersion, 1)
        Dim nGrant As Integer = rlm_license_stat(nLicense)
        If nGrant = 0 Then
            'License granted
            GetSingleLicenseInformation = GetLicenseAttributes(nLicense, sProduct, nLicenseType)
            bLicenseGranted = True
        Else
            GetSingleLicenseInformation = Nothing
            bLicenseGranted = False
        End If

        rlm_close(nRlmHandle)
    End Function


    ''' <summary>
    ''' Inspects a license already checked out, without checking anything out or in. A status of 0
    ''' means granted; the roaming flag then becomes bIsBorrowed, and a borrowed license gets an "Is
    ''' borrowed: True" line appended to its summary.
    ''' </summary>
    Public Shared Function GetFloatingLicenseInformation(ByVal nLicense As IntPtr, ByVal nLicenseType As LicenseTypes, ByVal sProduct As String, ByVal sVersion As String, ByRef bLicenseGranted As Boolean, ByRef bIsBorrowed As Boolean) As clsLicenseInformation
        Dim nGrant As Integer = rlm_license_stat(nLicense)
        If nGrant = 0 Then
            'License granted
            GetFloatingLicenseInformation = GetLicenseAttributes(nLicense, sProduct, nLicenseType)
            bIsBorrowed = IntegerToBoolean(rlm_license_roaming(nLicense))
            If bIsBorrowed Then
                GetFloatingLicenseInformation.SummaryText &= vbCrLf & " Is borrowed: " & bIsBorrowed.ToString
            End If
            bLicenseGranted = True
        Else
            GetFloatingLicenseInformation = Nothing
            bLicenseGranted = False
        End If
    End Function

    Public Shared Function GetRlmHandle(ByVal sLicenseLocation As String, ByVal sOptionalPath As String) As IntPtr
        ' VB compares Nothing as equal to "", so both an empty and a missing optional path pass
        ' Nothing to rlm_init.
        If sOptionalPath = "" Then
            Return rlm_init(sLicenseLocation, Nothing, Nothing)
        Else
            Return rlm_init(sLicenseLocation, sOptionalPath, Nothing)
        End If
    End Function
    Public Shared Sub CloseHandle(ByVal nHandle As IntPtr)
        rlm_close(nHandle)
    End Sub
    Private Shared Function GetRlmStat(ByVal nHandle As IntPtr) As Integer
        Return rlm_stat(nHandle)
    End Function

    ''' <summary>
    ''' This overload picks a MAC address by adapter scoring in .NET; the handle overload asks RLM
    ''' for its ethernet host ID instead.
    ''' </summary>
    Public Shared Function GetHostID() As String
        Return clsNetworkAdapter.GetHostID()
    End Function
    Public Shared Function GetHostID(ByVal nHandle As IntPtr) As String
        ' VB array bounds are inclusive, so the buffer holds RLM_MAX_HOSTID_STRING + 1 bytes for
        ' the native call to fill.
        Dim id(RLM.RLM_MAX_HOSTID_STRING) As Byte
        Dim ascii As System.Text.ASCIIEncoding
        ' Attempt to get the default ethernet (or allocated license) hostid
        rlm_hostid(nHandle, RLM.RLM_HOSTID_ETHER, id)
        ascii = New System.Text.ASCIIEncoding()
        Dim i As Integer = 0
        ' Stops at the first zero byte, which ends the native string; with none, the loop leaves i
        ' one past the last index, equal to the buffer length, so GetString takes every byte.
        For i = 0 To RLM.RLM_MAX_HOSTID_STRING
            If (id(i) = 0) Then
                Exit For
            End If
        Next
        Dim sHostID As String = ascii.GetString(id, 0, i)
        Return sHostID

    End Function

    ''' <summary>
    ''' Turns a nonzero rlm_license_stat into IntPtr.Zero plus "Checkout failed; " and RLM's
    ''' message, so callers need to test only for a zero pointer.
    ''' </summary>
    Private Shared Function CheckOut(ByVal handle As IntPtr, ByVal prod As String, ByVal ver As String, ByVal count As Integer, ByRef sErrorText As String) As IntPtr
        Dim lic As IntPtr = rlm_checkout(handle, prod, ver, count)
        ' If checkout failed set the error text and quit
        Dim rlmstat As Integer = rlm_license_stat(lic)
        If rlmstat <> 0 Then
            Dim buf As Byte()
            buf = New Byte(RLM.RLM_ERRSTRING_MAX) {}
            sErrorText = "Checkout failed; " & _
                marshalToString(rlm_errstring(lic, handle, buf))
            Return IntPtr.Zero
        End If
        Return lic
    End Function

    ''' <summary>
    ''' Reads the attributes of a granted license into a new clsLicenseInformation and builds a
    ''' multi-line summary headed "Attributes of" and the product name.
    ''' </summary>
    Public Shared Function GetLicenseAttributes(ByVal license As IntPtr, ByVal prod As String, ByVal nLicenseType As LicenseTypes) As clsLicenseInformation
        Dim nDaysLeft As Integer
        Dim lic As New clsLicenseInformation
        Dim sExp As String = marshalToString(rlm_license_exp(license))
        nDaysLeft = rlm_license_exp_days(license)
        Dim sVersion As String = marshalToString(rlm_license_ver(license))
        Dim sActivationKey As String = marshalToString(rlm_license_contract(license))
        Dim sHostID As String = marshalToString(rlm_license_hostid(license))
        Dim strResults As String
        strResults = "Attributes of " & prod & _
            vbCrLf & " License type: " & nLicenseType.ToString & _
            vbCrLf & " Expiration: " & sExp & _
            vbCrLf & " Max version: " & sVersion & _
            vbCrLf & " Activation key: " & sActivationKey
        ' Network licenses leave the HostID line out of the summary, though the HostID property is
        ' still set.
        If nLicenseType <> LicenseTypes.Network Then strResults &= vbCrLf & " HostID: " & sHostID
        lic.Expiration = sExp
        lic.DaysLeft = nDaysLeft
        lic.MaxVersion = sVersion
        lic.ActivationKey = sActivationKey
        lic.HostID = sHostID
        lic.SummaryText = strResults
        Return lic
    End Function

#End Region

#Region "Helper functions"
    ''' <summary>
    ''' Only exactly 1 maps to True; 0, 2 and -1 all give False.
    ''' </summary>
    Public Shared Function IntegerToBoolean(ByVal nValue As Integer) As Boolean
        If nValue = 1 Then Return True
        Return False
    End Function
    Public Shared Function GetLicenseDataFolder(ByVal nLicenseType As LicenseTypes) As String
        Dim sCommonDataFolder As String = BrimevioFileIO.clsPaths.GetApplicationDataFolder
        ' The base folder is joined without adding a separator, giving for example the base
        ' followed by Licenses\Trial\ for Trial, or Licenses\None\ for None.
        Dim sLicenseDataFolder As String = sCommonDataFolder & "Licenses\" & nLicenseType.ToString & "\"
        Return sLicenseDataFolder
    End Function
#End Region

End Class

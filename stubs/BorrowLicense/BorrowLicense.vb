' Stand-in for BorrowLicense.exe, which asks the licence server to lend a licence for some days.
' It stands for that server, so it always refuses, naming what it was asked for.
Module BorrowLicense
    Function Main(ByVal args As String()) As Integer
        If args.Length < 3 Then
            Console.WriteLine("usage: BorrowLicense server days version")
            Return 2
        End If
        Console.WriteLine("Borrowing refused: license server " & args(0) & " lends no version " & args(2) & " license for " & args(1) & " days")
        Return 1
    End Function
End Module

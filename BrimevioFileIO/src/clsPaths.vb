Imports System.IO

''' <summary>
''' Folder and URL helpers shared by the Brimevio programs. Every folder returned ends in a
''' separator, so callers append file names by plain concatenation.
''' </summary>
Public Class clsPaths
    ''' <summary>
    ''' The folder of the assembly that holds this code, which the programs ship beside their own.
    ''' </summary>
    Public Shared Function GetExecutingAssemblyFolder() As String
        Return EndWithSeparator(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location))
    End Function

    ''' <summary>
    ''' The application data folder shared by all users of the machine.
    ''' </summary>
    Public Shared Function GetApplicationDataFolder() As String
        Return EndWithSeparator(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))
    End Function

    ''' <summary>
    ''' Escapes text for a URL. bEncodeSpaces turns spaces into %20. bEncodeSpecialCharacters
    ''' escapes every other character a URL cannot carry as is (anything but letters, digits and
    ''' - . _ ~) as %XX of its UTF-8 bytes. A %XX escape already in the text is left as it is, so
    ''' "a b%0Ac=d" becomes "a%20b%0Ac%3Dd" with both flags set.
    ''' </summary>
    Public Shared Function ParseURLCharacters(ByVal sText As String, ByVal bEncodeSpaces As Boolean, ByVal bEncodeSpecialCharacters As Boolean) As String
        Dim sResult As New System.Text.StringBuilder()
        Dim i As Integer = 0
        While i < sText.Length
            Dim nLength As Integer = If(Char.IsSurrogatePair(sText, i), 2, 1)
            Dim sChar As String = sText.Substring(i, nLength)
            Dim bIsEscape As Boolean = sChar = "%" AndAlso i + 2 < sText.Length AndAlso _
                Uri.IsHexDigit(sText(i + 1)) AndAlso Uri.IsHexDigit(sText(i + 2))
            If sChar = " " Then
                If bEncodeSpaces Then sChar = "%20"
            ElseIf bEncodeSpecialCharacters AndAlso Not bIsEscape Then
                sChar = Uri.EscapeDataString(sChar)
            End If
            sResult.Append(sChar)
            i += nLength
        End While
        Return sResult.ToString()
    End Function

    Private Shared Function EndWithSeparator(ByVal sFolder As String) As String
        If sFolder.EndsWith(Path.DirectorySeparatorChar) Then Return sFolder
        Return sFolder & Path.DirectorySeparatorChar
    End Function
End Class

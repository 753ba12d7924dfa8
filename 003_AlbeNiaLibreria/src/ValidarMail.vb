' Adds a String extension that accepts dot-separated word parts, one @, and a domain containing at
' least one dot.
Imports System.Text.RegularExpressions

Public Module RegexUtilities
    <Runtime.CompilerServices.Extension()>
    Public Function IsValidEmail(ByVal sMail As String) As Boolean
        Return Regex.IsMatch(sMail, "^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$")
    End Function

End Module

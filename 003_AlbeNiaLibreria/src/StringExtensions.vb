''' <summary>
''' SafeSubstring clamps to the string end: on "abcdef", start 4 with length 5 gives "ef", and start
''' 6 or 7 gives "".
''' </summary>
Friend Module StringExtensions

    <Runtime.CompilerServices.Extension()>
    Public Function SafeSubstring(aString As String, startIndex As Integer, length As Integer) As String
        If startIndex + length > aString.Length Then
            If startIndex > aString.Length Then
                Return ""
            Else
                Return aString.Substring(startIndex)
            End If
        Else
            Return aString.Substring(startIndex, length)
        End If
    End Function

End Module

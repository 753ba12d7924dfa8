''' <summary>
''' Builds and reads string dictionaries keyed by tag name. ConvertirStringEnDiccionario makes
''' empty-valued keys from a separated list. LlenarDiccionario appends matching values to those keys
''' as "|"-joined text and can narrow a key to one chosen item. ConvertirDiccionarioEnArrayLista
''' returns the values with the leading "|" dropped, which is the "|" LlenarDiccionario adds when it
''' appends to an empty value.
''' </summary>
Public Class OperacionesSobreDiccionarios


    Public Function ConvertirDiccionarioEnArrayLista(ByVal diccionario As Dictionary(Of String, String))

        Dim lista As New ArrayList

        For Each parDiccionario As KeyValuePair(Of String, String) In diccionario

            ' Values filled by LlenarDiccionario start with "|" because they began empty, so
            ' "|A|B" becomes "A|B".
            If (parDiccionario.Value.StartsWith("|")) Then

                lista.Add(parDiccionario.Value.SafeSubstring(1, parDiccionario.Value.Length - 1))
            Else

                lista.Add(parDiccionario.Value)

            End If

        Next

        Return lista

    End Function

    Public Function ConvertirStringEnDiccionario(ByVal cadena As String, ByVal separador As String)

        Dim diccionario As New Dictionary(Of String, String)

        Dim menu As String() = Split(cadena, separador)

        Dim auxString As String = ""

        For i As Integer = 0 To menu.Length - 1 Step 1

            Try
                auxString = menu(i).Trim

                For j As Integer = 0 To 10 Step 1

                    ' Strips the markers "(0)" through "(10)", so "Fecha(2)" and "Fecha" both give
                    ' the key "Fecha"; a repeated key makes Add throw, which the catch ignores,
                    ' keeping the first entry.
                    auxString = auxString.Replace("(" & j & ")", "").Trim

                Next

                diccionario.Add(auxString, "")

            Catch ex As Exception

            End Try

        Next

        Return diccionario

    End Function

    Public Function LlenarDiccionario(ByVal datosTags() As String, ByVal diccionario As Dictionary(Of String, String), ByVal tags As String)

        Try

            For i As Integer = 0 To datosTags.Length - 1 Step 1


                Dim pos As Integer = datosTags(i).ToString.IndexOf(" ")


                Dim valor As String = datosTags(i).ToString().SafeSubstring(0, pos).Trim()
                Dim tag As String = datosTags(i).ToString().SafeSubstring(pos, datosTags(i).ToString.Length - pos).Trim()

                If diccionario.ContainsKey(valor) Then
                    diccionario(valor) = diccionario(valor) & "|" & tag
                End If

            Next

            Dim datosTagsFecha() As String = tags.Split(",")

            Dim nombreTag As String = ""
            Dim index As Integer = 0

            For i As Integer = 0 To datosTagsFecha.Length - 1 Step 1

                If datosTagsFecha(i).Contains("(") Then

                    nombreTag = datosTagsFecha(i).SafeSubstring(0, datosTagsFecha(i).IndexOf("("))

                    index = CInt(datosTagsFecha(i).Replace(nombreTag, "").Replace("(", "").Replace(")", "").Trim)

                    Dim AuxFecha As String()

                    AuxFecha = diccionario(nombreTag).Split("|")

                    ' Index 0 of the split is the empty text before the leading "|", hence the +1:
                    ' the value "|x|y" with the tag "Fecha(1)" yields "y".
                    diccionario(nombreTag) = AuxFecha(index + 1)

                End If

            Next


        Catch ex As Exception

            Dim e As String = ""

        End Try

        Return diccionario

    End Function

End Class

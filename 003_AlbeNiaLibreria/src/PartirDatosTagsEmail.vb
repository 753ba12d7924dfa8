' For each configured email entry, builds one combined string per data block by running BuscarTags
' over the same blocks for five tag lists. Each entry is a pipe-separated string: fields 9, 11, 13
' and 15 give the tag lists for BCC, CC, recipient and subject, and the body tags come from
' configuration entry 269. The five per-block results are joined by position with "|-|". Each
' combined string is filed into one of nine lists chosen by the entry's position, and the method
' returns those nine lists.
Imports AlbeNia.Libreria.ManejosArchivos.ManejoArchivos
Imports AlbeNia.Libreria.ManejosArchivos.ManejoDatos.ManejoStrings
Public Class PartirDatosTagsEmail
    Private ReadOnly OperacionesComunes As New PartirDatosENR

    Public Function PartirArchivoDatos(correosConfigurados As ArrayList, archivoLeido As ArrayList) As ArrayList
        Dim ConjuntoAuxiliar0 As New ArrayList
        Dim ConjuntoAuxiliar1 As New ArrayList
        Dim ConjuntoAuxiliar2 As New ArrayList
        Dim ConjuntoAuxiliar3 As New ArrayList
        Dim ConjuntoAuxiliar4 As New ArrayList
        Dim ConjuntoAuxiliar5 As New ArrayList
        Dim ConjuntoAuxiliar6 As New ArrayList
        Dim ConjuntoAuxiliar7 As New ArrayList
        Dim ConjuntoAuxiliar8 As New ArrayList


        For coindex As Integer = 0 To correosConfigurados.Count - 1
            Dim correo As String = correosConfigurados.Item(coindex)
            Dim campos As String() = Split(correo, "|")
            ' An entry needs at least two fields and a first field that is not blank once dots are
            ' removed. Any other entry is skipped, which leaves its list empty.
            If Not campos.Length - 1 < 1 Then
                If Not String.IsNullOrWhiteSpace(campos(0).Trim.Replace(".", "")) Then

                    'Cadenas de busqueda-----------------------------------------------
                    Dim BCC As String = campos(9)
                    Dim CC As String = campos(11)
                    Dim DESTINATARIO As String = campos(13)
                    Dim ASUNTO As String = campos(15)
                    ' Only the part of configuration entry 269 before the first slash is used as
                    ' the body tag list.
                    Dim CUERPO As String = Split(DatosConfiguracion(269), "/")(0)

                    'Buscar campos configurados para el de tags
                    Dim VariosBCC As ArrayList = OperacionesComunes.BuscarTags(archivoLeido, BCC, True)
                    Dim VariosCC As ArrayList = OperacionesComunes.BuscarTags(archivoLeido, CC, True)
                    Dim VariosDESTINATARIO As ArrayList = OperacionesComunes.BuscarTags(archivoLeido, DESTINATARIO, True)
                    Dim VariosASUNTO As ArrayList = OperacionesComunes.BuscarTags(archivoLeido, ASUNTO, True)
                    Dim VariosCUERPO As ArrayList = OperacionesComunes.BuscarTags(archivoLeido, CUERPO, True)

                    'Unir importaciones multiples----------------------------------------------------
                    For addIndex As Integer = 0 To VariosBCC.Count - 1
                        Dim campoFinal As String = ""
                        campoFinal = VariosBCC(addIndex) & "|-|" & VariosCC(addIndex) & "|-|" & VariosDESTINATARIO(addIndex) & "|-|" & VariosASUNTO(addIndex) & "|-|" & VariosCUERPO(addIndex)

                        ' Entries past the ninth match no Case, so their strings are built but
                        ' dropped.
                        Select Case coindex
                            Case 0
                                ConjuntoAuxiliar0.Add(campoFinal)
                            Case 1
                                ConjuntoAuxiliar1.Add(campoFinal)
                            Case 2
                                ConjuntoAuxiliar2.Add(campoFinal)
                            Case 3
                                ConjuntoAuxiliar3.Add(campoFinal)
                            Case 4
                                ConjuntoAuxiliar4.Add(campoFinal)
                            Case 5
                                ConjuntoAuxiliar5.Add(campoFinal)
                            Case 6
                                ConjuntoAuxiliar6.Add(campoFinal)
                            Case 7
                                ConjuntoAuxiliar7.Add(campoFinal)
                            Case 8
                                ConjuntoAuxiliar8.Add(campoFinal)

                        End Select


                    Next
                End If

            End If


        Next
        'retornar Arreglo lleno de arreglos
        Dim ArregloconArreglos As New ArrayList(9)

        ' All nine lists are returned in entry order, even when empty, so callers can index them 0
        ' to 8; the 9 given to the constructor is only an initial capacity.
        ArregloconArreglos.Add(ConjuntoAuxiliar0)
        ArregloconArreglos.Add(ConjuntoAuxiliar1)
        ArregloconArreglos.Add(ConjuntoAuxiliar2)
        ArregloconArreglos.Add(ConjuntoAuxiliar3)
        ArregloconArreglos.Add(ConjuntoAuxiliar4)
        ArregloconArreglos.Add(ConjuntoAuxiliar5)
        ArregloconArreglos.Add(ConjuntoAuxiliar6)
        ArregloconArreglos.Add(ConjuntoAuxiliar7)
        ArregloconArreglos.Add(ConjuntoAuxiliar8)

        Return ArregloconArreglos

    End Function
End Class

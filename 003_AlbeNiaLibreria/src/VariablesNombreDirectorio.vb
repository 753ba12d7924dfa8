''' <summary>
''' Output-folder naming settings, valued 0 to 7 in declared order.
''' </summary>
Public Class VariablesNombreDirectorio

    Enum NombreDirectorio
        ordenarPorAno
        ordenarPorMes
        ordenarPorDia
        tagsParaOrdenar
        rutaSalida
        archivoSalida
        configuracionActiva
        tipoOrden
    End Enum

End Class

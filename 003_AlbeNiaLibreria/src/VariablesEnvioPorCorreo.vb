''' <summary>
''' Setting names for mail sending, from delivery type and SMTP credentials to recipient, priority
''' and attachment removal. The values run 0 to 21 in declared order, so inserting a member shifts
''' every later value.
''' </summary>
Public Class VariablesEnvioPorCorreo

    Enum EnvioPorCorreo
        TipoEnvio
        CuentaCorreo
        Contraseña
        RenombrarCorreo
        UsaurioExchange
        DominioExchange
        ServidorSMTP
        Puerto
        IntegrarSSL
        TagEmail
        Asunto
        TagAsunto
        Mensaje
        TagMensaje
        EnviarArchivoAdjunto
        TagOCorreoNotificacion
        ArchivoAEnviar
        CorreoDestinatario
        NumeroDocumento
        CicloFacturacion
        PrioridadCorreo
        EliminarAdjunto


    End Enum
End Class

Namespace MinoLix.Web

    ''' <summary>Trace entries and error mail for the current request.</summary>
    Public Class Diagnostics

        Public Shared ReadOnly Property CurrentContext() As Diagnostics
            Get
                Return New Diagnostics()
            End Get
        End Property

        ''' <summary>Writes a trace entry, read at trace.axd when tracing is on in web.config.</summary>
        Public Sub AddTraceInfo(ByVal typeName As String, ByVal methodName As String, ByVal methodParams As String)
            HttpContext.Current.Trace.Write(typeName, methodName & "(" & methodParams & ")")
        End Sub

        ''' <summary>Mails the exception to the ErrorMailTo address, from and by the smtp settings of web.config
        ''' (read here, as Mono's SmtpClient takes only the host from them); a pickup folder given as "~/..."
        ''' lies in the web root.</summary>
        Public Sub SendErrorEmail(ByVal ex As Exception)
            Dim settings = CType(WebConfigurationManager.GetSection("system.net/mailSettings/smtp"), SmtpSection)
            Using message As New MailMessage(settings.From, ConfigurationManager.AppSettings("ErrorMailTo"), ex.Message, ex.ToString())
                Dim client As New SmtpClient() With {.DeliveryMethod = settings.DeliveryMethod}
                If settings.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory Then
                    Dim folder As String = settings.SpecifiedPickupDirectory.PickupDirectoryLocation
                    client.PickupDirectoryLocation = If(folder.StartsWith("~"), HostingEnvironment.MapPath(folder), folder)
                End If
                client.Send(message)
            End Using
        End Sub

    End Class

End Namespace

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

        ''' <summary>Mails the exception to the ErrorMailTo address, with the delivery set in web.config;
        ''' a pickup folder given as "~/..." lies in the web root.</summary>
        Public Sub SendErrorEmail(ByVal ex As Exception)
            Using message As New MailMessage()
                message.To.Add(ConfigurationManager.AppSettings("ErrorMailTo"))
                message.Subject = ex.Message
                message.Body = ex.ToString()
                Dim client As New SmtpClient()
                If client.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory AndAlso client.PickupDirectoryLocation.StartsWith("~") Then
                    client.PickupDirectoryLocation = HostingEnvironment.MapPath(client.PickupDirectoryLocation)
                End If
                client.Send(message)
            End Using
        End Sub

    End Class

End Namespace

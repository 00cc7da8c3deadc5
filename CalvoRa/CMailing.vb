''' <summary>
''' Wraps System.Net.Mail so that SMTP mail can be sent through a COM-visible class.
''' CargarConfiguracion builds the SmtpClient and must succeed before EnviarMensaje, which otherwise
''' reports the "configuration not loaded" text. Each method returns a Boolean and records its
''' failure text in m_UltimaExcepcion, which UltimaExcepcion returns once and then clears.
''' CasoExcepcion converts between those texts and numeric codes, where each code is an index into
''' Excepciones and 500 means some other text.
''' </summary>
<Microsoft.VisualBasic.ComClass("75855551-92d2-458d-bfac-9f1282806a27", "42e06763-1a82-4ebe-9265-c0cbd67f76cd", "73357fff-f256-4b07-a6da-1f220f4fe721")> _
Public Class CMailing
    Public Const ClassId As String = "75855551-92d2-458d-bfac-9f1282806a27"
    Public Const InterfaceId As String = "42e06763-1a82-4ebe-9265-c0cbd67f76cd"
    Public Const EventsId As String = "73357fff-f256-4b07-a6da-1f220f4fe721"

    ''' <summary>
    ''' The index of each text is its code, from 0 for success to 8. The methods below store these
    ''' exact strings so that CasoExcepcion(String) can find them again.
    ''' </summary>
    Private Excepciones() As String = _
        {"Éxito", _
         "Acción cancelada por el usuario", _
         "No se ha introducido un servidor válido", _
         "No se ha indicado el puerto", _
         "No se ha cargado la configuración", _
         "No se ha introducido Dirección a la que va el mensaje", _
         "No se ha establecido asunto", _
         "No se ha establecido cuerpo en el mensaje", _
         "No se ha establecido emisor"}

#Region "Propiedades"
    Private m_UltimaExcepcion As String
    ''' <summary>
    ''' Reading the property clears the error: the Finally block runs after the return value is
    ''' taken, so a second read gives "".
    ''' </summary>
    Public ReadOnly Property UltimaExcepcion() As String
        Get
            Try
                Return m_UltimaExcepcion
            Finally
                m_UltimaExcepcion = ""
            End Try
        End Get
    End Property
#End Region

#Region "Miembros privados"
    Private ClienteSMTP As System.Net.Mail.SmtpClient
    Private MMensaje As System.Net.Mail.MailMessage
#End Region

#Region "Miembros públicos"

    ''' <summary>
    ''' Codigo must be 0 to 8 or 500. Code 500 returns the stored error without clearing it, unlike
    ''' the property.
    ''' </summary>
    Public Function CasoExcepcion(ByVal Codigo As Integer) As String
        If Codigo = 500 Then
            Return m_UltimaExcepcion
        Else
            Return Excepciones(Codigo)
        End If
    End Function

    ''' <summary>
    ''' Maps a text back to its code. Null or empty gives 0, and a known text gives its index, so
    ''' "No se ha indicado el puerto" gives 3. Any other text is stored and 500 is returned, so
    ''' CasoExcepcion(500) returns that text.
    ''' </summary>
    Public Function CasoExcepcion(ByVal strExcepcion As String) As Integer
        If String.IsNullOrEmpty(strExcepcion) Then Return 0
        Dim i As Integer = Array.IndexOf(Excepciones, strExcepcion)
        If i > -1 Then
            Return i
        Else
            m_UltimaExcepcion = strExcepcion
            Return 500
        End If
    End Function

    Public Function CargarConfiguracion( _
        ByVal ServidorSMTP As String, _
        ByVal Puerto As Integer, _
        ByVal Usuario As String, _
        ByVal Password As String, _
        ByVal SSL As Boolean) As Boolean

        Try
            ' Asigno el servidor smtp
            If String.IsNullOrEmpty(ServidorSMTP) Then
                m_UltimaExcepcion = Excepciones(2)
                Return False
            End If

            ' Asigno el puerto
            If Not (Puerto <> 0 AndAlso Puerto > 0) Then
                Puerto = 25
            End If

            ' Replaces any earlier client. Credentials are set even when Usuario is empty.
            ClienteSMTP = New System.Net.Mail.SmtpClient( _
                                ServidorSMTP, _
                                Puerto)
            ClienteSMTP.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
            ClienteSMTP.Credentials = New System.Net.NetworkCredential( _
                                            Usuario, _
                                            Password)
            ClienteSMTP.EnableSsl = SSL

            Return True
        Catch ex As Exception
            m_UltimaExcepcion = ex.ToString
        End Try
        Return False
    End Function

    Public Function EnviarMensaje( _
        ByVal Para As String, _
        ByVal De As String, _
        ByVal CC As String, _
        ByVal CCO As String, _
        ByVal Adjunto As String, _
        ByVal Asunto As String, _
        ByVal Mensaje As String)

        Try
            ' The checks run in this order and only the first failure is reported. If both Para
            ' and Asunto are empty, the stored text is Excepciones(5).
            If ClienteSMTP Is Nothing Then
                m_UltimaExcepcion = Excepciones(4)
                Return False
            ElseIf String.IsNullOrEmpty(Para) Then
                m_UltimaExcepcion = Excepciones(5)
                Return False
            ElseIf String.IsNullOrEmpty(Asunto) Then
                m_UltimaExcepcion = Excepciones(6)
                Return False
            ElseIf String.IsNullOrEmpty(Mensaje) Then
                m_UltimaExcepcion = Excepciones(7)
                Return False
            ElseIf String.IsNullOrEmpty(De) Then
                m_UltimaExcepcion = Excepciones(8)
                Return False
            End If

            MMensaje = New System.Net.Mail.MailMessage

            If Not Para.Contains(";") Then
                MMensaje.To.Add(Para)
            Else
                For Each strDestino As String In Para.Split(";")
                    MMensaje.To.Add(strDestino)
                Next
            End If
            ' De was already checked for emptiness above, so this always sets From.
            If Not String.IsNullOrEmpty(De) Then _
                MMensaje.From = New System.Net.Mail.MailAddress(De)
            If Not String.IsNullOrEmpty(CC) Then
                If Not CC.Contains(";") Then
                    MMensaje.CC.Add(CC)
                Else
                    For Each strDestino As String In CC.Split(";")
                        MMensaje.CC.Add(strDestino)
                    Next
                End If
            End If
            If Not String.IsNullOrEmpty(CCO) Then
                If Not CCO.Contains(";") Then
                    MMensaje.Bcc.Add(CCO)
                Else
                    For Each strDestino As String In CCO.Split(";")
                        MMensaje.Bcc.Add(strDestino)
                    Next
                End If
            End If
            ' A path that does not exist is skipped, and the message is still sent without an
            ' attachment.
            If Not String.IsNullOrEmpty(Adjunto) AndAlso _
                System.IO.File.Exists(Adjunto) Then
                MMensaje.Attachments.Add(New System.Net.Mail.Attachment(Adjunto))
            End If
            MMensaje.Subject = Asunto
            MMensaje.Body = Mensaje
            ClienteSMTP.Send(MMensaje)
            ' True only after Send returns without throwing.
            Return True
        Catch ex As Exception
            m_UltimaExcepcion = ex.ToString
        Finally
            ' Releases the message and its attachment's file.
            If MMensaje IsNot Nothing Then
                ' Disposing the attachments closes the file that Attachment opened, so Adjunto is
                ' no longer held after the call.
                MMensaje.Attachments.Dispose()
                MMensaje.Dispose()
            End If
        End Try
        Return False
    End Function

#End Region

End Class

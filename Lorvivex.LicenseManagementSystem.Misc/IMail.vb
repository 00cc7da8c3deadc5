Imports System.IO

Public Interface IMailConfiguration
    Property Host As String
    Property Username As String
    Property Password As String
    Property Signature As String
    Property FormAddress As String
End Interface

Public Interface IMail
    ''' <summary>
    ''' Title of the mail
    ''' </summary>
    Property Title As String

    ''' <summary>
    ''' Body of the mail
    ''' </summary>
    Property Text As String

    ''' <summary>
    ''' From
    ''' </summary>
    Property [From] As String

    ''' <summary>
    ''' Indicates if the mail server requires authentication
    ''' </summary>
    Property RequireAutentication As Boolean

    ''' <summary>
    ''' Boolean value that indicates if the files passed in are removed after the sending (by default is true)
    ''' </summary>
    Property DeleteFilesAfterSend As Boolean

    ''' <summary>
    ''' List of address mail to send separated by comma
    ''' </summary>
    Property SendTo As List(Of String)

    ''' <summary>
    ''' List of carbon copies
    ''' </summary>
    Property Cc As List(Of String)

    ''' <summary>
    '''  List of Blind carbon copies
    ''' </summary>
    Property Bcc As List(Of String)

    ''' <summary>
    ''' All the atachments to send with the mail are included in this list
    ''' </summary>
    Property AttachmentFiles As List(Of String)

    ''' <summary>
    ''' Indicates if the format of the message is html or not
    ''' </summary>
    Property IsHTML As Boolean

    ''' <summary>
    ''' Files to be attached in the email. 
    ''' The string param is the name with wich the file will be saved in the MemoryStream param.
    ''' </summary>
    Property AttachmentFilesAsStreams As Dictionary(Of String, MemoryStream)

    ''' <summary>
    ''' Sends the mail
    ''' </summary>
    Sub Send()

End Interface

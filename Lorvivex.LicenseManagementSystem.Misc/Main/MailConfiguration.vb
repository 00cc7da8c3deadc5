' Holds the values IMailConfiguration exposes: Host, Username, Password, FormAddress and
' Signature, each as plain get/set storage with no checks. Signature starts as String.Empty, so
' reading it before any assignment gives empty text. The other four read as Nothing until set.
Namespace Main
Public Class MailConfiguration
    Implements IMailConfiguration

    Private _host As String
    Public Property Host As String Implements IMailConfiguration.Host
        Get
            Return _host
        End Get
        Set(value As String)
            _host = value
        End Set
    End Property

    Private _username As String
    Public Property Username As String Implements IMailConfiguration.Username
        Get
            Return _username
        End Get
        Set(value As String)
            _username = value
        End Set
    End Property

    Private _FormAddress As String
    Public Property FormAddress As String Implements IMailConfiguration.FormAddress
        Get
            Return _FormAddress
        End Get
        Set(value As String)
            _FormAddress = value
        End Set
    End Property

    Private _password As String
    Public Property Password As String Implements IMailConfiguration.Password
        Get
            Return _password
        End Get
        Set(value As String)
            _password = value
        End Set
    End Property

    Private _Signature As String = String.Empty
    Public Property Signature As String Implements IMailConfiguration.Signature
        Get
            Return _Signature
        End Get
        Set(value As String)
            _Signature = value
        End Set
    End Property
End Class
End Namespace

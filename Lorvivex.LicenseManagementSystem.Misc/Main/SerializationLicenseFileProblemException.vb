''' <summary>
''' Adds no members of its own; every constructor passes its arguments unchanged to Exception, so
''' message, inner exception and serialized state behave as the base class's do.
''' </summary>
Public Class SerializationLicenseFileProblemException
    Inherits Exception

    ''' <summary>
    ''' Constructs a new SerializationLicenseFileProblemException instance.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructs a new SerializationLicenseFileProblemException instance
    ''' with the specified message.
    ''' </summary>
    ''' <param name="message">The exception message</param>
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

    ''' <summary>
    ''' Constructs a new SerializationLicenseFileProblemException instance with
    ''' the specified message, and inner exception.
    ''' </summary>
    ''' <param name="message">The primary error message</param>
    ''' <param name="inner">The next Exception instance to set as the
    '''   InnerException</param>
    ''' <remarks>This version of the constructor allows a previous
    ''' exception to be set as the primary Exception's inner exception,
    ''' which can aid in debugging.</remarks>
    Public Sub New(message As String, inner As Exception)
        MyBase.New(message, inner)
    End Sub

    ''' <summary>
    ''' Constructs a new SerializationLicenseFileProblemException instance
    ''' based on serialized data.
    ''' </summary>
    ''' <param name="info">The SerializationInfo instance containing the 
    '''   serialized Exception data</param>
    ''' <param name="context">The source and target for the serialized stream</param>
    Protected Sub New(
        info As System.Runtime.Serialization.SerializationInfo,
        context As System.Runtime.Serialization.StreamingContext)
        ' This lets the exception be rebuilt from a serialized stream; any field added later must
        ' also be restored here.
        MyBase.New(info, context)
    End Sub
End Class

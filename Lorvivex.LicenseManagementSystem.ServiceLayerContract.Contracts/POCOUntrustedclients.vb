' Holds a client record tied to an authorized key through IdAuthorizedKey, with its activation
' date and contact details. It is a serializable data contract whose nested metadata class can
' carry validation attributes for the matching properties.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()>
<MetadataType(GetType(POCOUntrustedclients.POCOUntrustedclientsMetaData))>
Partial Public Class POCOUntrustedclients
    <DataMember()>
    <DisplayName("Id")>
    Public Property Id As Integer

    <DataMember()>
    <DisplayName("Id Clave Autorizada")>
    Public Property IdAuthorizedKey As Integer

    <DataMember()>
    <DisplayName("Fecha de activación")>
    Public Property ActivationDate As Date

    <DataMember()>
    <DisplayName("NIF/CIF")>
    Public Property CIF As String

    <DataMember()>
    <DisplayName("Name")>
    Public Property Name As String

    <DataMember()>
    <DisplayName("Address")>
    Public Property Address As String

    <DataMember()>
    <DisplayName("City")>
    Public Property City As String

    <DataMember()>
    <DisplayName("Mail")>
    Public Property Mail As String

    <DataMember()>
    <DisplayName("Phone")>
    Public Property Phone As String

    ''' <summary>
    ''' IdAuthorizedKey and ActivationDate have no counterpart here, so annotations added to this
    ''' class cannot reach them until matching properties are declared.
    ''' </summary>
    Public Class POCOUntrustedclientsMetaData
        Public Property Id As Integer
        Public Property CIF As String
        Public Property Name As String
        Public Property Address As String
        Public Property City As String
        Public Property Mail As String
        Public Property Phone As String
    End Class
End Class

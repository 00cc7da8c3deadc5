' Defines the data contract for an authorized key record tied to a package through IdPackage, with
' a use count, a revoked flag and two optional end dates. DisplayName supplies the Spanish UI
' captions, and the nested metadata class is attached through MetadataType.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
<Serializable()> <MetadataType(GetType(POCOAuthorizedkeys.POCOAuthorizedkeysMetaData))>
<DataContract()>
Public Class POCOAuthorizedkeys


    <DisplayName("Id")> <DataMember()>
    Public Property Id As Integer
    <DisplayName("IdPackage")> <DataMember()>
    Public Property IdPackage As Integer
    <DisplayName("Clave Autorizada")> <DataMember()>
    Public Property AuthorizedKey As String
    <DisplayName("Veces Usada")> <DataMember()>
    Public Property TimesUsed As Integer
    ''' <summary>
    ''' Revoked has no DataMember, so DataContractSerializer leaves it out and a receiver reads
    ''' False. Binary serialization through the Serializable attribute still keeps it.
    ''' </summary>
    <DisplayName("Revocada")>
    Public Property Revoked As Boolean
    <DisplayName("Fecha Final de Caducidad")> <DataMember()>
    Public Property FinalCadDate As Nullable(Of DateTime)
    <DisplayName("Fecha Final de Actualización")> <DataMember()>
    Public Property FinalUpDate As Nullable(Of DateTime)

    Public Class POCOAuthorizedkeysMetaData
        Public Property Id As Integer
        Public Property IdPackage As Integer
        Public Property AuthorizedKey As String
        Public Property TimesUsed As Integer
        Public Property FinalCadDate As Nullable(Of DateTime)
        Public Property FinalUpDate As Nullable(Of DateTime)
        Public Property Revoked As Boolean
    End Class
End Class

' Transfers a user account (name, password, mail and role text) as a data contract; unlike the
' other contracts here, the class is not Partial.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract()>
<MetadataType(GetType(POCOUsers.POCOUsersMetaData))>
Public Class POCOUsers
    <DataMember()>
    <DisplayName("Id")>
    Public Property Id As Integer

    <DataMember()>
    <DisplayName("Password")>
    Public Property Password As String

    <DataMember()>
    <DisplayName("Rol")>
    Public Property Role As String

    <DataMember()>
    <DisplayName("Usuario")>
    Public Property UserName As String

    <DataMember()>
    <DisplayName("Mail")>
    Public Property mail As String

    Public Class POCOUsersMetaData
        Public Property Id As Integer
        Public Property Password As String
        Public Property Role As String
        Public Property UserName As String
        Public Property mail As String
    End Class

    ''' <summary>
    ''' Numbering starts at 1 and counts up, so Distributor is 3 and SuperUser is 5; Role is a
    ''' String, so callers convert between it and this enum themselves.
    ''' </summary>
    Public Enum RoleUser
        Administrator = 1
        Technician
        Distributor
        Client
        SuperUser
    End Enum
End Class

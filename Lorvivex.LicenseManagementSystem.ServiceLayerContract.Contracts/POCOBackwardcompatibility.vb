' Holds one row linking an old computer identifier string to a client, with an optional link to a
' computer by IdComputer. Each of its four properties is a DataMember, so DataContractSerializer
' sends all of them.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
<DataContract()> <MetadataType(GetType(POCOBackwardcompatibility.POCOBackwardcompatibilityMetaData))>
Public Class POCOBackwardcompatibility

    <DisplayName("Id")> <DataMember()>
    Public Property Id As Integer

    ''' <summary>
    ''' IdComputer is nullable, so Nothing is a valid value here, unlike IdClient, which always
    ''' carries an integer.
    ''' </summary>
    <DisplayName("IdComputer")> <DataMember()>
    Public Property IdComputer As Nullable(Of Integer)

    <DisplayName("IdClient")> <DataMember()>
    Public Property IdClient As Integer

    <DisplayName("OldIdUniqueComputer")> <DataMember()>
    Public Property OldIdUniqueComputer As String

    Public Class POCOBackwardcompatibilityMetaData

        Public Property Id As Integer
        Public Property IdComputer As Nullable(Of Integer)
        Public Property IdClient As Integer
        Public Property OldIdUniqueComputer As String
    End Class
End Class

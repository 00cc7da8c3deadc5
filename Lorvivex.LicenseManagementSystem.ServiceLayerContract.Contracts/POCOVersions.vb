' Describes one product version as a data contract: an integer version number, the owning product
' key, an optional parent key and free-text comments.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()>
<MetadataType(GetType(POCOVersions.POCOVersionsMetaData))>
Partial Public Class POCOVersions
    <DataMember()>
    <DisplayName("Id")>
    Public Property Id As Integer

    <DataMember()>
    <DisplayName("Version")>
    Public Property Version As Integer

    <DataMember()>
    <DisplayName("IdProduct")>
    Public Property IdProduct As Integer

    ''' <summary>
    ''' Nullable, so a version may be sent with no parent; readers must test HasValue.
    ''' </summary>
    <DataMember()>
    <DisplayName("IdParent")>
    Public Property IdParent As Nullable(Of Integer)

    <DataMember()>
    <DisplayName("Comments")>
    Public Property Comments As String

    Public Class POCOVersionsMetaData
        Public Property Id As Integer
        Public Property Version As Integer
        Public Property IdProduct As Integer
        Public Property IdParent As Nullable(Of Integer)
        Public Property Comments As String
    End Class

End Class

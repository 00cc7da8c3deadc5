' Holds a tag string that may be tied to a product through IdProduct. IdProduct is nullable, so a
' tag can exist with no product set, and all three properties are DataMembers.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Web.Mvc
<MetadataType(GetType(POCOConfigdatatags.POCOConfigdatatagsMetaData)), DataContract()> Public Class POCOConfigdatatags
    <DisplayName("Id"), DataMember()> Public Property Id As Integer
    <DisplayName("IdProduct"), DataMember()> Public Property IdProduct As Nullable(Of Integer)
    <DisplayName("Tag"), DataMember()> Public Property Tag As String

    Public Class POCOConfigdatatagsMetaData
        Public Property Id As Integer
        Public Property IdProduct As Nullable(Of Integer)
        Public Property Tag As String

    End Class
End Class

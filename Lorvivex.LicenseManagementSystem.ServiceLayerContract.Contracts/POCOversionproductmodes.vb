' Data contract linking a version id to a product-mode id; both are Nullable(Of Int32), so either
' side may be Nothing, and versionproductmodesMetaData repeats the names for MetadataType.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

<MetadataType(GetType(POCOversionproductmodes.versionproductmodesMetaData))>
<DataContract()> _
Public Class POCOversionproductmodes
      <DataMember()> _
    <DisplayName("Id")> _
    Public Property Id As System.Int32

    ''' <summary>
    ''' Nothing is serialized as a nil element, distinct from 0.
    ''' </summary>
    <DataMember()> _
    <DisplayName("Id Versión")>
    Public Property IdVersion As System.Nullable(Of Int32)

    <DataMember()> _
    <DisplayName("Id Modalidad")>
    Public Property IdProductMode As System.Nullable(Of Int32)


    Public Class versionproductmodesMetaData

        Public Property Id As System.Int32

        Public Property IdVersion As System.Nullable(Of Int32)

        Public Property IdProductMode As System.Nullable(Of Int32)

    End Class
End Class

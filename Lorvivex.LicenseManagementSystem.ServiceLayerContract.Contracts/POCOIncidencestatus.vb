' Lookup entry pairing an incidence status id with its display text; both are data members, and
' the nested metadata class repeats the same names with no validation attributes.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()> _
<MetadataTypeAttribute(GetType(POCOIncidencestatus.POCOIncidencestatusMetaData))> _
    Public Class POCOIncidencestatus

    <DataMember()> _
    <DisplayName("Id")> _
    Public Property Id As Int32

    <DataMember()> _
    <DisplayName("Estado")> _
    Public Property Status As String

    ' Clase de metadatos
    Public Class POCOIncidencestatusMetaData
        Public Property Id As Int32

        Public Property Status As String
    End Class
End Class
